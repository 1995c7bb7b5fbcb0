Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ToolTip1.SetToolTip(Me.Button114, "Left click open Defragment Application | Right click open Defragment commands")
        Me.Button114.UseVisualStyleBackColor = True
        Me.Button114.Visible = False
        '
        'Button61
        '
        Me.Button61.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button61.ForeColor = System.Drawing.Color.Black
        Me.Button61.Location = New System.Drawing.Point(12, 7)
        Me.Button61.Name = "Button61"
        Me.Button61.Size = New System.Drawing.Size(146, 35)
        Me.Button61.TabIndex = 207
        Me.Button61.Text = "Run"
        Me.ToolTip1.SetToolTip(Me.Button61, "Left click open Defragment Application | Right click open Defragment commands")
        Me.Button61.UseVisualStyleBackColor = True
        '
        'Label213
        '
        Me.Label213.BackColor = System.Drawing.SystemColors.Control
        Me.Label213.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label213.ForeColor = System.Drawing.Color.Black
        Me.Label213.Location = New System.Drawing.Point(215, 15)
        Me.Label213.Name = "Label213"
        Me.Label213.Size = New System.Drawing.Size(167, 21)
        Me.Label213.TabIndex = 210
        Me.Label213.Text = "Defragment"
        Me.Label213.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label219
        '
        Me.Label219.BackColor = System.Drawing.SystemColors.Control
        Me.Label219.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label219.ForeColor = System.Drawing.Color.Black
        Me.Label219.Location = New System.Drawing.Point(403, 15)
        Me.Label219.Name = "Label219"
        Me.Label219.Size = New System.Drawing.Size(192, 21)
        Me.Label219.TabIndex = 217
        Me.Label219.Text = "Last Run: Never"
        Me.Label219.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel37
        '
        Me.Panel37.BackColor = System.Drawing.SystemColors.Control
        Me.Panel37.Controls.Add(Me.Button62)
        Me.Panel37.Controls.Add(Me.Label215)
        Me.Panel37.Controls.Add(Me.Label220)
        Me.Panel37.Location = New System.Drawing.Point(3, 309)
        Me.Panel37.Name = "Panel37"
        Me.Panel37.Size = New System.Drawing.Size(615, 51)
        Me.Panel37.TabIndex = 4
        '
        'Button62
        '
        Me.Button62.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button62.ForeColor = System.Drawing.Color.Black
        Me.Button62.Location = New System.Drawing.Point(12, 8)
        Me.Button62.Name = "Button62"
        Me.Button62.Size = New System.Drawing.Size(146, 35)
        Me.Button62.TabIndex = 209
        Me.Button62.Text = "Run"
        Me.Button62.UseVisualStyleBackColor = True
        '
        'Label215
        '
        Me.Label215.BackColor = System.Drawing.SystemColors.Control
        Me.Label215.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label215.ForeColor = System.Drawing.Color.Black
        Me.Label215.Location = New System.Drawing.Point(215, 15)
        Me.Label215.Name = "Label215"
        Me.Label215.Size = New System.Drawing.Size(167, 21)
        Me.Label215.TabIndex = 213
        Me.Label215.Text = "Security"
        Me.Label215.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label220
        '
        Me.Label220.BackColor = System.Drawing.SystemColors.Control
        Me.Label220.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label220.ForeColor = System.Drawing.Color.Black
        Me.Label220.Location = New System.Drawing.Point(403, 15)
        Me.Label220.Name = "Label220"
        Me.Label220.Size = New System.Drawing.Size(192, 21)
        Me.Label220.TabIndex = 218
        Me.Label220.Text = "Last Run: Never"
        Me.Label220.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel30
        '
        Me.Panel30.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Panel30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel30.Controls.Add(Me.Label269)
        Me.Panel30.Location = New System.Drawing.Point(3, 366)
        Me.Panel30.Name = "Panel30"
        Me.Panel30.Size = New System.Drawing.Size(615, 51)
        Me.Panel30.TabIndex = 221
        '
        'Label269
        '
        Me.Label269.AutoSize = True
        Me.Label269.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label269.ForeColor = System.Drawing.Color.Black
        Me.Label269.Location = New System.Drawing.Point(19, 18)
        Me.Label269.Name = "Label269"
        Me.Label269.Size = New System.Drawing.Size(519, 13)
        Me.Label269.TabIndex = 220
        Me.Label269.Text = "BriroVel recommends creating a System Restore Point before updatin" & 
    "g!"
        '
        'Button90
        '
        Me.Button90.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button90.ForeColor = System.Drawing.Color.Black
        Me.Button90.Location = New System.Drawing.Point(127, 498)
        Me.Button90.Name = "Button90"
        Me.Button90.Size = New System.Drawing.Size(123, 35)
        Me.Button90.TabIndex = 211
        Me.Button90.Text = "Microsoft Store"
        Me.Button90.UseVisualStyleBackColor = True
        '
        'Button40
        '
        Me.Button40.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button40.ForeColor = System.Drawing.Color.Black
        Me.Button40.Location = New System.Drawing.Point(13, 498)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(108, 35)
        Me.Button40.TabIndex = 210
        Me.Button40.Text = "Setup"
        Me.Button40.UseVisualStyleBackColor = True
        '
        'Label207
        '
        Me.Label207.AutoSize = True
        Me.Label207.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label207.ForeColor = System.Drawing.Color.Black
        Me.Label207.Location = New System.Drawing.Point(246, 16)
        Me.Label207.Name = "Label207"
        Me.Label207.Size = New System.Drawing.Size(144, 18)
        Me.Label207.TabIndex = 1
        Me.Label207.Text = "System Upkeep"
        '
        'Panel31
        '
        Me.Panel31.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel31.Controls.Add(Me.Button151)
        Me.Panel31.Controls.Add(Me.Label356)
        Me.Panel31.Controls.Add(Me.Label320)
        Me.Panel31.Controls.Add(Me.Button145)
        Me.Panel31.Controls.Add(Me.Label306)
        Me.Panel31.Controls.Add(Me.Label311)
        Me.Panel31.Controls.Add(Me.ProgressBar14)
        Me.Panel31.Controls.Add(Me.Button136)
        Me.Panel31.Controls.Add(Me.Label288)
        Me.Panel31.Controls.Add(Me.Button135)
        Me.Panel31.Controls.Add(Me.Button134)
        Me.Panel31.Controls.Add(Me.Button131)
        Me.Panel31.Controls.Add(Me.Button130)
        Me.Panel31.Controls.Add(Me.Button129)
        Me.Panel31.Controls.Add(Me.Button128)
        Me.Panel31.Controls.Add(Me.Button127)
        Me.Panel31.Controls.Add(Me.Button119)
        Me.Panel31.Controls.Add(Me.ProgressBar13)
        Me.Panel31.Controls.Add(Me.Button118)
        Me.Panel31.Controls.Add(Me.ProgressBar12)
        Me.Panel31.Controls.Add(Me.Button116)
        Me.Panel31.Controls.Add(Me.Button109)
        Me.Panel31.Controls.Add(Me.ProgressBar11)
        Me.Panel31.Controls.Add(Me.ProgressBar10)
        Me.Panel31.Controls.Add(Me.Button106)
        Me.Panel31.Controls.Add(Me.Button21)
        Me.Panel31.Controls.Add(Me.Button19)
        Me.Panel31.Controls.Add(Me.Label281)
        Me.Panel31.Controls.Add(Me.Button96)
        Me.Panel31.Controls.Add(Me.Button104)
        Me.Panel31.Controls.Add(Me.Button99)
        Me.Panel31.Controls.Add(Me.Button101)
        Me.Panel31.Controls.Add(Me.Button105)
        Me.Panel31.Controls.Add(Me.Label280)
        Me.Panel31.Controls.Add(Me.Button98)
        Me.Panel31.Controls.Add(Me.Button103)
        Me.Panel31.Controls.Add(Me.Button92)
        Me.Panel31.Controls.Add(Me.Button102)
        Me.Panel31.Controls.Add(Me.Button93)
        Me.Panel31.Controls.Add(Me.Button94)
        Me.Panel31.Controls.Add(Me.Button97)
        Me.Panel31.Controls.Add(Me.Button95)
        Me.Panel31.Controls.Add(Me.Button100)
        Me.Panel31.Location = New System.Drawing.Point(1909, 801)
        Me.Panel31.Name = "Panel31"
        Me.Panel31.Size = New System.Drawing.Size(79, 22)
        Me.Panel31.TabIndex = 337
        Me.Panel31.Visible = False
        '
        'Button151
        '
        Me.Button151.ForeColor = System.Drawing.Color.Black
        Me.Button151.Location = New System.Drawing.Point(429, 240)
        Me.Button151.Name = "Button151"
        Me.Button151.Size = New System.Drawing.Size(152, 33)
        Me.Button151.TabIndex = 49
        Me.Button151.Text = "Sharing (SMB)"
        Me.ToolTip1.SetToolTip(Me.Button151, "Help with File and  Printer Sharing Issues")
        Me.Button151.UseVisualStyleBackColor = True
        '
        'Label356
        '
        Me.Label356.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label356.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label356.ForeColor = System.Drawing.Color.Black
        Me.Label356.Location = New System.Drawing.Point(713, 140)
        Me.Label356.Name = "Label356"
        Me.Label356.Size = New System.Drawing.Size(158, 21)
        Me.Label356.TabIndex = 369
        '
        'Label320
        '
        Me.Label320.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label320.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label320.ForeColor = System.Drawing.Color.Black
        Me.Label320.Location = New System.Drawing.Point(713, 77)
        Me.Label320.Name = "Label320"
        Me.Label320.Size = New System.Drawing.Size(158, 21)
        Me.Label320.TabIndex = 368
        '
        'Button145
        '
        Me.Button145.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button145.ForeColor = System.Drawing.Color.Black
        Me.Button145.Location = New System.Drawing.Point(376, 483)
        Me.Button145.Name = "Button145"
        Me.Button145.Size = New System.Drawing.Size(93, 35)
        Me.Button145.TabIndex = 56
        Me.Button145.Text = "WinGet"
        Me.Button145.UseVisualStyleBackColor = True
        Me.Button145.Visible = False
        '
        'Label306
        '
        Me.Label306.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label306.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label306.ForeColor = System.Drawing.Color.Black
        Me.Label306.Location = New System.Drawing.Point(713, 101)
        Me.Label306.Name = "Label306"
        Me.Label306.Size = New System.Drawing.Size(158, 21)
        Me.Label306.TabIndex = 366
        '
        'Label311
        '
        Me.Label311.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label311.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label311.ForeColor = System.Drawing.Color.Black
        Me.Label311.Location = New System.Drawing.Point(713, 53)
        Me.Label311.Name = "Label311"
        Me.Label311.Size = New System.Drawing.Size(158, 21)
        Me.Label311.TabIndex = 363
        '
        'ProgressBar14
        '
        Me.ProgressBar14.Location = New System.Drawing.Point(251, 344)
        Me.ProgressBar14.Name = "ProgressBar14"
        Me.ProgressBar14.Size = New System.Drawing.Size(150, 5)
        Me.ProgressBar14.TabIndex = 350
        Me.ProgressBar14.Visible = False
        '
        'Button136
        '
        Me.Button136.ForeColor = System.Drawing.Color.Black
        Me.Button136.Location = New System.Drawing.Point(250, 318)
        Me.Button136.Name = "Button136"
        Me.Button136.Size = New System.Drawing.Size(152, 33)
        Me.Button136.TabIndex = 42
        Me.Button136.Text = "Repair Microsoft Store"
        Me.ToolTip1.SetToolTip(Me.Button136, "Repair Microsoft Store")
        Me.Button136.UseVisualStyleBackColor = True
        '
        'Label288
        '
        Me.Label288.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label288.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label288.ForeColor = System.Drawing.Color.Black
        Me.Label288.Location = New System.Drawing.Point(713, 29)
        Me.Label288.Name = "Label288"
        Me.Label288.Size = New System.Drawing.Size(158, 21)
        Me.Label288.TabIndex = 361
        '
        'Button135
        '
        Me.Button135.ForeColor = System.Drawing.Color.Black
        Me.Button135.Location = New System.Drawing.Point(429, 279)
        Me.Button135.Name = "Button135"
        Me.Button135.Size = New System.Drawing.Size(152, 33)
        Me.Button135.TabIndex = 50
        Me.Button135.Text = "Lock Screen On/Off"
        Me.ToolTip1.SetToolTip(Me.Button135, "Lock Screen Status")
        Me.Button135.UseVisualStyleBackColor = True
        '
        'Button134
        '
        Me.Button134.ForeColor = System.Drawing.Color.Black
        Me.Button134.Location = New System.Drawing.Point(71, 318)
        Me.Button134.Name = "Button134"
        Me.Button134.Size = New System.Drawing.Size(152, 33)
        Me.Button134.TabIndex = 33
        Me.Button134.Text = "Passwords"
        Me.ToolTip1.SetToolTip(Me.Button134, "Open two websites that help you with password creation and testing.")
        Me.Button134.UseVisualStyleBackColor = True
        '
        'Button131
        '
        Me.Button131.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button131.ForeColor = System.Drawing.Color.Black
        Me.Button131.Location = New System.Drawing.Point(250, 418)
        Me.Button131.Name = "Button131"
        Me.Button131.Size = New System.Drawing.Size(152, 33)
        Me.Button131.TabIndex = 44
        Me.Button131.Text = "MSConfig"
        Me.ToolTip1.SetToolTip(Me.Button131, "Open MSConfig")
        Me.Button131.UseVisualStyleBackColor = True
        '
        'Button130
        '
        Me.Button130.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button130.ForeColor = System.Drawing.Color.Black
        Me.Button130.Location = New System.Drawing.Point(71, 418)
        Me.Button130.Name = "Button130"
        Me.Button130.Size = New System.Drawing.Size(152, 33)
        Me.Button130.TabIndex = 35
        Me.Button130.Text = "Boot Menu Policy"
        Me.ToolTip1.SetToolTip(Me.Button130, "Change Boot Menu Policy")
        Me.Button130.UseVisualStyleBackColor = True
        '
        'Button129
        '
        Me.Button129.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button129.ForeColor = System.Drawing.Color.Black
        Me.Button129.Location = New System.Drawing.Point(250, 379)
        Me.Button129.Name = "Button129"
        Me.Button129.Size = New System.Drawing.Size(152, 33)
        Me.Button129.TabIndex = 43
        Me.Button129.Text = "Event Viewer"
        Me.ToolTip1.SetToolTip(Me.Button129, "Open Event Viewer")
        Me.Button129.UseVisualStyleBackColor = True
        '
        'Button128
        '
        Me.Button128.ForeColor = System.Drawing.Color.Black
        Me.Button128.Location = New System.Drawing.Point(71, 379)
        Me.Button128.Name = "Button128"
        Me.Button128.Size = New System.Drawing.Size(152, 33)
        Me.Button128.TabIndex = 34
        Me.Button128.Text = "Component Services"
        Me.ToolTip1.SetToolTip(Me.Button128, "Open Component Services")
        Me.Button128.UseVisualStyleBackColor = True
        '
        'Button127
        '
        Me.Button127.ForeColor = System.Drawing.Color.Black
        Me.Button127.Location = New System.Drawing.Point(429, 123)
        Me.Button127.Name = "Button127"
        Me.Button127.Size = New System.Drawing.Size(152, 33)
        Me.Button127.TabIndex = 46
        Me.Button127.Text = "MSRT"
        Me.ToolTip1.SetToolTip(Me.Button127, "Run the Microsoft® Windows Malicious Software Removal Tool")
        Me.Button127.UseVisualStyleBackColor = True
        '
        'Button119
        '
        Me.Button119.ForeColor = System.Drawing.Color.Black
        Me.Button119.Location = New System.Drawing.Point(429, 84)
        Me.Button119.Name = "Button119"
        Me.Button119.Size = New System.Drawing.Size(152, 33)
        Me.Button119.TabIndex = 45
        Me.Button119.Text = "Power Plan Restore"
        Me.ToolTip1.SetToolTip(Me.Button119, "Restore Missing Power Plans in Windows® 10 or Windows® 11")
        Me.Button119.UseVisualStyleBackColor = True
        '
        'ProgressBar13
        '
        Me.ProgressBar13.Location = New System.Drawing.Point(720, 244)
        Me.ProgressBar13.Name = "ProgressBar13"
        Me.ProgressBar13.Size = New System.Drawing.Size(150, 5)
        Me.ProgressBar13.TabIndex = 348
        '
        'Button118
        '
        Me.Button118.ForeColor = System.Drawing.Color.Black
        Me.Button118.Location = New System.Drawing.Point(719, 218)
        Me.Button118.Name = "Button118"
        Me.Button118.Size = New System.Drawing.Size(152, 33)
        Me.Button118.TabIndex = 51
        Me.Button118.Text = "Network Share"
        Me.ToolTip1.SetToolTip(Me.Button118, "Only use if you need to share a folder without a password through a Windows netwo" & 
        "rk.")
        Me.Button118.UseVisualStyleBackColor = True
        Me.Button118.Visible = False
        '
        'ProgressBar12
        '
        Me.ProgressBar12.Location = New System.Drawing.Point(430, 344)
        Me.ProgressBar12.Name = "ProgressBar12"
        Me.ProgressBar12.Size = New System.Drawing.Size(150, 5)
        Me.ProgressBar12.TabIndex = 346
        Me.ProgressBar12.Visible = False
        '
        'Button116
        '
        Me.Button116.ForeColor = System.Drawing.Color.Black
        Me.Button116.Location = New System.Drawing.Point(429, 318)
        Me.Button116.Name = "Button116"
        Me.Button116.Size = New System.Drawing.Size(152, 33)
        Me.Button116.TabIndex = 51
        Me.Button116.Text = "Show | Hide Updates"
        Me.ToolTip1.SetToolTip(Me.Button116, "Show | Hide Updates")
        Me.Button116.UseVisualStyleBackColor = True
        '
        'Button109
        '
        Me.Button109.ForeColor = System.Drawing.Color.Black
        Me.Button109.Location = New System.Drawing.Point(250, 279)
        Me.Button109.Name = "Button109"
        Me.Button109.Size = New System.Drawing.Size(152, 33)
        Me.Button109.TabIndex = 41
        Me.Button109.Text = "Windows® 11 Bypass"
        Me.ToolTip1.SetToolTip(Me.Button109, "Set Windows® 11 Bypass Settings")
        Me.Button109.UseVisualStyleBackColor = True
        '
        'ProgressBar11
        '
        Me.ProgressBar11.Location = New System.Drawing.Point(430, 227)
        Me.ProgressBar11.Name = "ProgressBar11"
        Me.ProgressBar11.Size = New System.Drawing.Size(150, 5)
        Me.ProgressBar11.TabIndex = 344
        Me.ProgressBar11.Visible = False
        '
        'ProgressBar10
        '
        Me.ProgressBar10.Location = New System.Drawing.Point(430, 188)
        Me.ProgressBar10.Name = "ProgressBar10"
        Me.ProgressBar10.Size = New System.Drawing.Size(150, 5)
        Me.ProgressBar10.TabIndex = 343
        Me.ProgressBar10.Visible = False
        '
        'Button106
        '
        Me.Button106.ForeColor = System.Drawing.Color.Black
        Me.Button106.Location = New System.Drawing.Point(429, 201)
        Me.Button106.Name = "Button106"
        Me.Button106.Size = New System.Drawing.Size(152, 33)
        Me.Button106.TabIndex = 48
        Me.Button106.Text = "Process Explorer"
        Me.ToolTip1.SetToolTip(Me.Button106, "Sysinternals® Process Explorer")
        Me.Button106.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.ForeColor = System.Drawing.Color.Black
        Me.Button21.Location = New System.Drawing.Point(429, 162)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(152, 33)
        Me.Button21.TabIndex = 47
        Me.Button21.Text = "Autoruns"
        Me.ToolTip1.SetToolTip(Me.Button21, "Sysinternals® Autoruns")
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.ForeColor = System.Drawing.Color.Black
        Me.Button19.Location = New System.Drawing.Point(250, 240)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(152, 33)
        Me.Button19.TabIndex = 40
        Me.Button19.Text = "Backup System Drivers"
        Me.ToolTip1.SetToolTip(Me.Button19, "Backup System Drivers")
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Label281
        '
        Me.Label281.AutoSize = True
        Me.Label281.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label281.ForeColor = System.Drawing.Color.Black
        Me.Label281.Location = New System.Drawing.Point(270, 34)
        Me.Label281.Name = "Label281"
        Me.Label281.Size = New System.Drawing.Size(110, 18)
        Me.Label281.TabIndex = 342
        Me.Label281.Text = "Calsarex Tools"
        '
        'Button96
        '
        Me.Button96.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button96.ForeColor = System.Drawing.Color.Black
        Me.Button96.Location = New System.Drawing.Point(19, 483)
        Me.Button96.Name = "Button96"
        Me.Button96.Size = New System.Drawing.Size(142, 35)
        Me.Button96.TabIndex = 54
        Me.Button96.Text = "Calsarex Tools"
        Me.ToolTip1.SetToolTip(Me.Button96, "Open Calsarex Tools (Full Version)")
        Me.Button96.UseVisualStyleBackColor = True
        '
        'Button104
        '
        Me.Button104.ForeColor = System.Drawing.Color.Black
        Me.Button104.Location = New System.Drawing.Point(250, 123)
        Me.Button104.Name = "Button104"
        Me.Button104.Size = New System.Drawing.Size(152, 33)
        Me.Button104.TabIndex = 37
        Me.Button104.Text = "Devices and Printers"
        Me.ToolTip1.SetToolTip(Me.Button104, "Control Panel | Open Devices and Printers")
        Me.Button104.UseVisualStyleBackColor = True
        '
        'Button99
        '
        Me.Button99.ForeColor = System.Drawing.Color.Black
        Me.Button99.Location = New System.Drawing.Point(427, 418)
        Me.Button99.Name = "Button99"
        Me.Button99.Size = New System.Drawing.Size(152, 33)
        Me.Button99.TabIndex = 53
        Me.Button99.Text = "Windows Settings"
        Me.ToolTip1.SetToolTip(Me.Button99, "Open Windows Settings")
        Me.Button99.UseVisualStyleBackColor = True
        '
        'Button101
        '
        Me.Button101.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button101.ForeColor = System.Drawing.Color.Black
        Me.Button101.Location = New System.Drawing.Point(167, 483)
        Me.Button101.Name = "Button101"
        Me.Button101.Size = New System.Drawing.Size(203, 35)
        Me.Button101.TabIndex = 55
        Me.Button101.Text = "Network and Sharing Center"
        Me.ToolTip1.SetToolTip(Me.Button101, "Open Network and Sharing Center")
        Me.Button101.UseVisualStyleBackColor = True
        '
        'Button105
        '
        Me.Button105.ForeColor = System.Drawing.Color.Black
        Me.Button105.Location = New System.Drawing.Point(250, 201)
        Me.Button105.Name = "Button105"
        Me.Button105.Size = New System.Drawing.Size(152, 33)
        Me.Button105.TabIndex = 39
        Me.Button105.Text = "Reset This PC"
        Me.ToolTip1.SetToolTip(Me.Button105, "Open Reset This PC")
        Me.Button105.UseVisualStyleBackColor = True
        '
        'Label280
        '
        Me.Label280.AutoSize = True
        Me.Label280.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label280.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label280.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label280.ForeColor = System.Drawing.Color.Black
        Me.Label280.Location = New System.Drawing.Point(604, 34)
        Me.Label280.Name = "Label280"
        Me.Label280.Size = New System.Drawing.Size(16, 16)
        Me.Label280.TabIndex = 334
        Me.Label280.Text = "X"
        '
        'Button98
        '
        Me.Button98.ForeColor = System.Drawing.Color.Black
        Me.Button98.Location = New System.Drawing.Point(429, 379)
        Me.Button98.Name = "Button98"
        Me.Button98.Size = New System.Drawing.Size(152, 33)
        Me.Button98.TabIndex = 52
        Me.Button98.Text = "Control Panel"
        Me.ToolTip1.SetToolTip(Me.Button98, "Open Control Panel")
        Me.Button98.UseVisualStyleBackColor = True
        '
        'Button103
        '
        Me.Button103.ForeColor = System.Drawing.Color.Black
        Me.Button103.Location = New System.Drawing.Point(250, 84)
        Me.Button103.Name = "Button103"
        Me.Button103.Size = New System.Drawing.Size(152, 33)
        Me.Button103.TabIndex = 36
        Me.Button103.Text = "Printers and Scanners"
        Me.ToolTip1.SetToolTip(Me.Button103, "Open Printers and Scanners")
        Me.Button103.UseVisualStyleBackColor = True
        '
        'Button92
        '
        Me.Button92.ForeColor = System.Drawing.Color.Black
        Me.Button92.Location = New System.Drawing.Point(71, 84)
        Me.Button92.Name = "Button92"
        Me.Button92.Size = New System.Drawing.Size(152, 33)
        Me.Button92.TabIndex = 27
        Me.Button92.Text = "DISM"
        Me.ToolTip1.SetToolTip(Me.Button92, "Run When Windows is having problems.")
        Me.Button92.UseVisualStyleBackColor = True
        '
        'Button102
        '
        Me.Button102.ForeColor = System.Drawing.Color.Black
        Me.Button102.Location = New System.Drawing.Point(250, 162)
        Me.Button102.Name = "Button102"
        Me.Button102.Size = New System.Drawing.Size(152, 33)
        Me.Button102.TabIndex = 38
        Me.Button102.Text = "Default Apps"
        Me.ToolTip1.SetToolTip(Me.Button102, "Open Default Apps")
        Me.Button102.UseVisualStyleBackColor = True
        '
        'Button93
        '
        Me.Button93.ForeColor = System.Drawing.Color.Black
        Me.Button93.Location = New System.Drawing.Point(71, 123)
        Me.Button93.Name = "Button93"
        Me.Button93.Size = New System.Drawing.Size(152, 33)
        Me.Button93.TabIndex = 28
        Me.Button93.Text = "System File Checker"
        Me.ToolTip1.SetToolTip(Me.Button93, "Run When Windows functions aren't working or crashes")
        Me.Button93.UseVisualStyleBackColor = True
        '
        'Button94
        '
        Me.Button94.ForeColor = System.Drawing.Color.Black
        Me.Button94.Location = New System.Drawing.Point(71, 162)
        Me.Button94.Name = "Button94"
        Me.Button94.Size = New System.Drawing.Size(152, 33)
        Me.Button94.TabIndex = 29
        Me.Button94.Text = "Check Disk"
        Me.ToolTip1.SetToolTip(Me.Button94, "Run to verify file system integrity of a hard drive.")
        Me.Button94.UseVisualStyleBackColor = True
        '
        'Button97
        '
        Me.Button97.ForeColor = System.Drawing.Color.Black
        Me.Button97.Location = New System.Drawing.Point(71, 279)
        Me.Button97.Name = "Button97"
        Me.Button97.Size = New System.Drawing.Size(152, 33)
        Me.Button97.TabIndex = 32
        Me.Button97.Text = "Refresh WinSAT"
        Me.ToolTip1.SetToolTip(Me.Button97, "Run when the Optimize button is grayed out.")
        Me.Button97.UseVisualStyleBackColor = True
        '
        'Button95
        '
        Me.Button95.ForeColor = System.Drawing.Color.Black
        Me.Button95.Location = New System.Drawing.Point(71, 201)
        Me.Button95.Name = "Button95"
        Me.Button95.Size = New System.Drawing.Size(152, 33)
        Me.Button95.TabIndex = 30
        Me.Button95.Text = "WinRE Repair"
        Me.ToolTip1.SetToolTip(Me.Button95, "WinRE Repair")
        Me.Button95.UseVisualStyleBackColor = True
        '
        'Button100
        '
        Me.Button100.ForeColor = System.Drawing.Color.Black
        Me.Button100.Location = New System.Drawing.Point(71, 240)
        Me.Button100.Name = "Button100"
        Me.Button100.Size = New System.Drawing.Size(152, 33)
        Me.Button100.TabIndex = 31
        Me.Button100.Text = "Print Server Properties"
        Me.ToolTip1.SetToolTip(Me.Button100, "Printer Troubleshooting Options")
        Me.Button100.UseVisualStyleBackColor = True
        '
        'Label312
        '
        Me.Label312.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label312.ForeColor = System.Drawing.Color.Black
        Me.Label312.Location = New System.Drawing.Point(40, 91)
        Me.Label312.Name = "Label312"
        Me.Label312.Size = New System.Drawing.Size(202, 31)
        Me.Label312.TabIndex = 58
        Me.Label312.Text = "Click here to Restart Your System Before Running. (Recommended)"
        Me.ToolTip1.SetToolTip(Me.Label312, "Restart Your System")
        '
        'Label309
        '
        Me.Label309.ForeColor = System.Drawing.Color.Black
        Me.Label309.Location = New System.Drawing.Point(40, 25)
        Me.Label309.Name = "Label309"
        Me.Label309.Size = New System.Drawing.Size(203, 47)
        Me.Label309.TabIndex = 336
        Me.Label309.Text = resources.GetString("Label309.Text")
        '
        'Button140
        '
        Me.Button140.ForeColor = System.Drawing.Color.Black
        Me.Button140.Location = New System.Drawing.Point(89, 141)
        Me.Button140.Name = "Button140"
        Me.Button140.Size = New System.Drawing.Size(105, 33)
        Me.Button140.TabIndex = 59
        Me.Button140.Text = "Run SFC"
        Me.ToolTip1.SetToolTip(Me.Button140, "Run When Windows Is having problems.")
        Me.Button140.UseVisualStyleBackColor = True
        '
        'Label313
        '
        Me.Label313.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label313.ForeColor = System.Drawing.Color.Black
        Me.Label313.Location = New System.Drawing.Point(40, 91)
        Me.Label313.Name = "Label313"
        Me.Label313.Size = New System.Drawing.Size(202, 31)
        Me.Label313.TabIndex = 61
        Me.Label313.Text = "Click here to Restart Your System Before Running. (Recommended)"
        Me.ToolTip1.SetToolTip(Me.Label313, "Restart Your System")
        '
        'Label308
        '
        Me.Label308.ForeColor = System.Drawing.Color.Black
        Me.Label308.Location = New System.Drawing.Point(36, 25)
        Me.Label308.Name = "Label308"
        Me.Label308.Size = New System.Drawing.Size(211, 47)
        Me.Label308.TabIndex = 336
        Me.Label308.Text = "DISM allows you to check for faulty or damaged Windows features and system files." &
    " "
        '
        'Button142
        '
        Me.Button142.ForeColor = System.Drawing.Color.Black
        Me.Button142.Location = New System.Drawing.Point(89, 141)
        Me.Button142.Name = "Button142"
        Me.Button142.Size = New System.Drawing.Size(105, 33)
        Me.Button142.TabIndex = 62
        Me.Button142.Text = "Run DISM"
        Me.ToolTip1.SetToolTip(Me.Button142, "Run When Windows Is having problems.")
        Me.Button142.UseVisualStyleBackColor = True
        '
        'Panel22
        '
        Me.Panel22.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel22.Controls.Add(Me.Button108)
        Me.Panel22.Controls.Add(Me.Button107)
        Me.Panel22.Controls.Add(Me.CheckBox6)
        Me.Panel22.Controls.Add(Me.CheckBox5)
        Me.Panel22.Controls.Add(Me.ProgressBar8)
        Me.Panel22.Controls.Add(Me.Label222)
        Me.Panel22.Controls.Add(Me.Button80)
        Me.Panel22.Controls.Add(Me.ProgressBar7)
        Me.Panel22.Controls.Add(Me.Button78)
        Me.Panel22.Controls.Add(Me.ProgressBar6)
        Me.Panel22.Controls.Add(Me.Button77)
        Me.Panel22.Controls.Add(Me.ProgressBar4)
        Me.Panel22.Controls.Add(Me.Label221)
        Me.Panel22.Controls.Add(Me.Button20)
        Me.Panel22.Controls.Add(Me.Button24)
        Me.Panel22.Location = New System.Drawing.Point(1909, 732)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Size = New System.Drawing.Size(79, 22)
        Me.Panel22.TabIndex = 305
        Me.Panel22.Visible = False
        '
        'Button108
        '
        Me.Button108.BackColor = System.Drawing.Color.White
        Me.Button108.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button108.ForeColor = System.Drawing.Color.Black
        Me.Button108.Location = New System.Drawing.Point(58, 93)
        Me.Button108.Name = "Button108"
        Me.Button108.Size = New System.Drawing.Size(230, 35)
        Me.Button108.TabIndex = 342
        Me.Button108.Text = "Microsoft® Update Catalog"
        Me.Button108.UseVisualStyleBackColor = True
        '
        'Button107
        '
        Me.Button107.BackColor = System.Drawing.Color.White
        Me.Button107.ForeColor = System.Drawing.Color.Black
        Me.Button107.Location = New System.Drawing.Point(58, 153)
        Me.Button107.Name = "Button107"
        Me.Button107.Size = New System.Drawing.Size(230, 35)
        Me.Button107.TabIndex = 343
        Me.Button107.Text = "Windows® Lifecycle FAQ"
        Me.Button107.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.ForeColor = System.Drawing.Color.Black
        Me.CheckBox6.Location = New System.Drawing.Point(189, 271)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox6.TabIndex = 346
        Me.CheckBox6.Text = "Windows® 11"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.ForeColor = System.Drawing.Color.Black
        Me.CheckBox5.Location = New System.Drawing.Point(60, 271)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox5.TabIndex = 345
        Me.CheckBox5.Text = "Windows® 10"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'ProgressBar8
        '
        Me.ProgressBar8.Location = New System.Drawing.Point(363, 188)
        Me.ProgressBar8.Name = "ProgressBar8"
        Me.ProgressBar8.Size = New System.Drawing.Size(228, 5)
        Me.ProgressBar8.TabIndex = 328
        Me.ProgressBar8.Visible = False
        '
        'Label222
        '
        Me.Label222.AutoSize = True
        Me.Label222.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label222.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label222.ForeColor = System.Drawing.Color.Black
        Me.Label222.Location = New System.Drawing.Point(599, 42)
        Me.Label222.Name = "Label222"
        Me.Label222.Size = New System.Drawing.Size(16, 16)
        Me.Label222.TabIndex = 331
        Me.Label222.Text = "X"
        '
        'Button80
        '
        Me.Button80.BackColor = System.Drawing.Color.White
        Me.Button80.ForeColor = System.Drawing.Color.Black
        Me.Button80.Location = New System.Drawing.Point(363, 153)
        Me.Button80.Name = "Button80"
        Me.Button80.Size = New System.Drawing.Size(230, 35)
        Me.Button80.TabIndex = 348
        Me.Button80.Text = "Windows® 11 Sytem requirements"
        Me.Button80.UseVisualStyleBackColor = True
        '
        'ProgressBar7
        '
        Me.ProgressBar7.Location = New System.Drawing.Point(365, 248)
        Me.ProgressBar7.Name = "ProgressBar7"
        Me.ProgressBar7.Size = New System.Drawing.Size(228, 5)
        Me.ProgressBar7.TabIndex = 280
        Me.ProgressBar7.Visible = False
        '
        'Button78
        '
        Me.Button78.BackColor = System.Drawing.Color.White
        Me.Button78.ForeColor = System.Drawing.Color.Black
        Me.Button78.Location = New System.Drawing.Point(363, 213)
        Me.Button78.Name = "Button78"
        Me.Button78.Size = New System.Drawing.Size(230, 35)
        Me.Button78.TabIndex = 349
        Me.Button78.Text = "Desktop Restore Software"
        Me.Button78.UseVisualStyleBackColor = True
        '
        'ProgressBar6
        '
        Me.ProgressBar6.Location = New System.Drawing.Point(363, 308)
        Me.ProgressBar6.Name = "ProgressBar6"
        Me.ProgressBar6.Size = New System.Drawing.Size(228, 5)
        Me.ProgressBar6.TabIndex = 278
        Me.ProgressBar6.Visible = False
        '
        'Button77
        '
        Me.Button77.BackColor = System.Drawing.Color.White
        Me.Button77.ForeColor = System.Drawing.Color.Black
        Me.Button77.Location = New System.Drawing.Point(363, 273)
        Me.Button77.Name = "Button77"
        Me.Button77.Size = New System.Drawing.Size(230, 35)
        Me.Button77.TabIndex = 350
        Me.Button77.Text = "Rufus Software"
        Me.Button77.UseVisualStyleBackColor = True
        '
        'Label221
        '
        Me.Label221.AutoSize = True
        Me.Label221.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label221.ForeColor = System.Drawing.Color.Black
        Me.Label221.Location = New System.Drawing.Point(288, 38)
        Me.Label221.Name = "Label221"
        Me.Label221.Size = New System.Drawing.Size(75, 18)
        Me.Label221.TabIndex = 276
        Me.Label221.Text = "Options"
        '
        'Timer18
        '
        Me.Timer18.Enabled = True
        Me.Timer18.Interval = 1000
        '
        'Label102
        '
        Me.Label102.BackColor = System.Drawing.Color.Silver
        Me.Label102.ForeColor = System.Drawing.Color.Black
        Me.Label102.Location = New System.Drawing.Point(913, 522)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(185, 21)
        Me.Label102.TabIndex = 220
        Me.Label102.Text = "Open Folder after Download:"
        Me.Label102.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label107
        '
        Me.Label107.BackColor = System.Drawing.Color.Silver
        Me.Label107.ForeColor = System.Drawing.Color.Black
        Me.Label107.Location = New System.Drawing.Point(913, 551)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(185, 21)
        Me.Label107.TabIndex = 306
        Me.Label107.Text = "CCleaner:"
        Me.Label107.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox32
        '
        Me.TextBox32.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox32.Location = New System.Drawing.Point(1104, 551)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(168, 21)
        Me.TextBox32.TabIndex = 307
        Me.TextBox32.TabStop = False
        '
        'Panel23
        '
        Me.Panel23.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel23.Controls.Add(Me.Label223)
        Me.Panel23.Controls.Add(Me.Label226)
        Me.Panel23.Controls.Add(Me.Button73)
        Me.Panel23.Controls.Add(Me.Button71)
        Me.Panel23.Controls.Add(Me.Button70)
        Me.Panel23.Controls.Add(Me.Button69)
        Me.Panel23.Controls.Add(Me.Button68)
        Me.Panel23.Controls.Add(Me.Button67)
        Me.Panel23.Controls.Add(Me.Button66)
        Me.Panel23.Controls.Add(Me.TextBox35)
        Me.Panel23.Controls.Add(Me.Label225)
        Me.Panel23.Controls.Add(Me.Label224)
        Me.Panel23.Controls.Add(Me.Label204)
        Me.Panel23.Controls.Add(Me.Button65)
        Me.Panel23.Controls.Add(Me.TextBox34)
        Me.Panel23.Controls.Add(Me.TextBox33)
        Me.Panel23.Location = New System.Drawing.Point(1825, 391)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(79, 22)
        Me.Panel23.TabIndex = 308
        Me.Panel23.Visible = False
        '
        'Label223
        '
        Me.Label223.AutoSize = True
        Me.Label223.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label223.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label223.ForeColor = System.Drawing.Color.Black
        Me.Label223.Location = New System.Drawing.Point(599, 34)
        Me.Label223.Name = "Label223"
        Me.Label223.Size = New System.Drawing.Size(16, 16)
        Me.Label223.TabIndex = 332
        Me.Label223.Text = "X"
        '
        'Label226
        '
        Me.Label226.AutoSize = True
        Me.Label226.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label226.ForeColor = System.Drawing.Color.Black
        Me.Label226.Location = New System.Drawing.Point(214, 34)
        Me.Label226.Name = "Label226"
        Me.Label226.Size = New System.Drawing.Size(222, 16)
        Me.Label226.TabIndex = 287
        Me.Label226.Text = "All Changes Saves Automatically"
        '
        'Button73
        '
        Me.Button73.ForeColor = System.Drawing.Color.Black
        Me.Button73.Location = New System.Drawing.Point(512, 216)
        Me.Button73.Name = "Button73"
        Me.Button73.Size = New System.Drawing.Size(79, 23)
        Me.Button73.TabIndex = 282
        Me.Button73.Text = "Browse"
        Me.Button73.UseVisualStyleBackColor = True
        '
        'Button71
        '
        Me.Button71.ForeColor = System.Drawing.Color.Black
        Me.Button71.Location = New System.Drawing.Point(512, 149)
        Me.Button71.Name = "Button71"
        Me.Button71.Size = New System.Drawing.Size(79, 23)
        Me.Button71.TabIndex = 279
        Me.Button71.Text = "Browse"
        Me.Button71.UseVisualStyleBackColor = True
        '
        'Button70
        '
        Me.Button70.ForeColor = System.Drawing.Color.Black
        Me.Button70.Location = New System.Drawing.Point(512, 82)
        Me.Button70.Name = "Button70"
        Me.Button70.Size = New System.Drawing.Size(79, 23)
        Me.Button70.TabIndex = 276
        Me.Button70.Text = "Browse"
        Me.Button70.UseVisualStyleBackColor = True
        '
        'Button69
        '
        Me.Button69.ForeColor = System.Drawing.Color.Black
        Me.Button69.Location = New System.Drawing.Point(482, 216)
        Me.Button69.Name = "Button69"
        Me.Button69.Size = New System.Drawing.Size(25, 23)
        Me.Button69.TabIndex = 281
        Me.Button69.Text = "X"
        Me.Button69.UseVisualStyleBackColor = True
        '
        'Button68
        '
        Me.Button68.ForeColor = System.Drawing.Color.Black
        Me.Button68.Location = New System.Drawing.Point(482, 149)
        Me.Button68.Name = "Button68"
        Me.Button68.Size = New System.Drawing.Size(25, 23)
        Me.Button68.TabIndex = 278
        Me.Button68.Text = "X"
        Me.Button68.UseVisualStyleBackColor = True
        '
        'Button67
        '
        Me.Button67.ForeColor = System.Drawing.Color.Black
        Me.Button67.Location = New System.Drawing.Point(482, 82)
        Me.Button67.Name = "Button67"
        Me.Button67.Size = New System.Drawing.Size(25, 23)
        Me.Button67.TabIndex = 275
        Me.Button67.Text = "X"
        Me.Button67.UseVisualStyleBackColor = True
        '
        'Button66
        '
        Me.Button66.ForeColor = System.Drawing.Color.Black
        Me.Button66.Location = New System.Drawing.Point(168, 297)
        Me.Button66.Name = "Button66"
        Me.Button66.Size = New System.Drawing.Size(142, 35)
        Me.Button66.TabIndex = 284
        Me.Button66.Text = "Scans for Apps"
        Me.Button66.UseVisualStyleBackColor = True
        '
        'TextBox35
        '
        Me.TextBox35.Location = New System.Drawing.Point(62, 217)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(414, 21)
        Me.TextBox35.TabIndex = 280
        '
        'Label225
        '
        Me.Label225.AutoSize = True
        Me.Label225.ForeColor = System.Drawing.Color.Black
        Me.Label225.Location = New System.Drawing.Point(59, 201)
        Me.Label225.Name = "Label225"
        Me.Label225.Size = New System.Drawing.Size(105, 13)
        Me.Label225.TabIndex = 278
        Me.Label225.Text = "Security Location"
        '
        'Label224
        '
        Me.Label224.AutoSize = True
        Me.Label224.ForeColor = System.Drawing.Color.Black
        Me.Label224.Location = New System.Drawing.Point(59, 134)
        Me.Label224.Name = "Label224"
        Me.Label224.Size = New System.Drawing.Size(155, 13)
        Me.Label224.TabIndex = 277
        Me.Label224.Text = "Disk Defragment Location"
        Me.Label224.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label204
        '
        Me.Label204.AutoSize = True
        Me.Label204.ForeColor = System.Drawing.Color.Black
        Me.Label204.Location = New System.Drawing.Point(59, 67)
        Me.Label204.Name = "Label204"
        Me.Label204.Size = New System.Drawing.Size(119, 13)
        Me.Label204.TabIndex = 275
        Me.Label204.Text = "Disk Utility Location"
        Me.Label204.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button65
        '
        Me.Button65.ForeColor = System.Drawing.Color.Black
        Me.Button65.Location = New System.Drawing.Point(20, 297)
        Me.Button65.Name = "Button65"
        Me.Button65.Size = New System.Drawing.Size(142, 35)
        Me.Button65.TabIndex = 283
        Me.Button65.Text = "Set Defaults"
        Me.Button65.UseVisualStyleBackColor = True
        '
        'TextBox34
        '
        Me.TextBox34.Location = New System.Drawing.Point(62, 150)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(414, 21)
        Me.TextBox34.TabIndex = 277
        '
        'TextBox33
        '
        Me.TextBox33.Location = New System.Drawing.Point(62, 83)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(414, 21)
        Me.TextBox33.TabIndex = 274
        '
        'Panel24
        '
        Me.Panel24.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel24.Controls.Add(Me.Label73)
        Me.Panel24.Controls.Add(Me.Label314)
        Me.Panel24.Controls.Add(Me.Button75)
        Me.Panel24.Controls.Add(Me.Button79)
        Me.Panel24.Controls.Add(Me.Panel42)
        Me.Panel24.Controls.Add(Me.Panel41)
        Me.Panel24.Controls.Add(Me.Label229)
        Me.Panel24.Controls.Add(Me.Label228)
        Me.Panel24.Location = New System.Drawing.Point(1909, 755)
        Me.Panel24.Name = "Panel24"
        Me.Panel24.Size = New System.Drawing.Size(79, 22)
        Me.Panel24.TabIndex = 3
        Me.Panel24.Visible = False
        '
        'Label73
        '
        Me.Label73.ForeColor = System.Drawing.Color.Black
        Me.Label73.Location = New System.Drawing.Point(755, 176)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(302, 119)
        Me.Label73.TabIndex = 334
        Me.Label73.Text = "Wi-Fi "
        '
        'Label314
        '
        Me.Label314.ForeColor = System.Drawing.Color.Black
        Me.Label314.Location = New System.Drawing.Point(746, 76)
        Me.Label314.Name = "Label314"
        Me.Label314.Size = New System.Drawing.Size(302, 80)
        Me.Label314.TabIndex = 335
        Me.Label314.Text = "Step 1: Click the Wi-Fi Settings Button" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Step 2: Click " &
    "on your wireless network name." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Step 2: Scroll down a" &
    "nd click the View button by the View Wi-Fi security key." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Button75
        '
        Me.Button75.ForeColor = System.Drawing.Color.Black
        Me.Button75.Location = New System.Drawing.Point(219, 434)
        Me.Button75.Name = "Button75"
        Me.Button75.Size = New System.Drawing.Size(194, 35)
        Me.Button75.TabIndex = 3
        Me.Button75.Text = "Wi-Fi Settings"
        Me.Button75.UseVisualStyleBackColor = True
        '
        'Button79
        '
        Me.Button79.ForeColor = System.Drawing.Color.Black
        Me.Button79.Location = New System.Drawing.Point(19, 434)
        Me.Button79.Name = "Button79"
        Me.Button79.Size = New System.Drawing.Size(194, 35)
        Me.Button79.TabIndex = 2
        Me.Button79.Text = "Legacy Network Settings"
        Me.Button79.UseVisualStyleBackColor = True
        '
        'Panel42
        '
        Me.Panel42.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel42.Controls.Add(Me.Button163)
        Me.Panel42.Controls.Add(Me.ListBox2)
        Me.Panel42.Controls.Add(Me.Button161)
        Me.Panel42.Location = New System.Drawing.Point(129, 71)
        Me.Panel42.Name = "Panel42"
        Me.Panel42.Size = New System.Drawing.Size(393, 220)
        Me.Panel42.TabIndex = 0
        '
        'Button163
        '
        Me.Button163.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Button163.Enabled = False
        Me.Button163.ForeColor = System.Drawing.Color.Black
        Me.Button163.Location = New System.Drawing.Point(139, 173)
        Me.Button163.Name = "Button163"
        Me.Button163.Size = New System.Drawing.Size(113, 27)
        Me.Button163.TabIndex = 340
        Me.Button163.Text = "Forget Network"
        Me.Button163.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 16
        Me.ListBox2.Location = New System.Drawing.Point(47, 19)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.ScrollAlwaysVisible = True
        Me.ListBox2.Size = New System.Drawing.Size(296, 148)
        Me.ListBox2.TabIndex = 1
        '
        'Button161
        '
        Me.Button161.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Button161.ForeColor = System.Drawing.Color.Black
        Me.Button161.Location = New System.Drawing.Point(258, 173)
        Me.Button161.Name = "Button161"
        Me.Button161.Size = New System.Drawing.Size(85, 27)
        Me.Button161.TabIndex = 339
        Me.Button161.Text = "Refresh"
        Me.Button161.UseVisualStyleBackColor = True
        '
        'Panel41
        '
        Me.Panel41.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel41.Controls.Add(Me.Label230)
        Me.Panel41.Controls.Add(Me.TextBox37)
        Me.Panel41.Controls.Add(Me.Button159)
        Me.Panel41.Controls.Add(Me.Button160)
        Me.Panel41.Location = New System.Drawing.Point(129, 297)
        Me.Panel41.Name = "Panel41"
        Me.Panel41.Size = New System.Drawing.Size(393, 95)
        Me.Panel41.TabIndex = 1
        '
        'Label230
        '
        Me.Label230.AutoSize = True
        Me.Label230.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label230.ForeColor = System.Drawing.Color.Black
        Me.Label230.Location = New System.Drawing.Point(29, 22)
        Me.Label230.Name = "Label230"
        Me.Label230.Size = New System.Drawing.Size(75, 16)
        Me.Label230.TabIndex = 0
        Me.Label230.Text = "Password:"
        '
        'TextBox37
        '
        Me.TextBox37.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox37.Location = New System.Drawing.Point(104, 20)
        Me.TextBox37.Multiline = True
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.Size = New System.Drawing.Size(258, 20)
        Me.TextBox37.TabIndex = 340
        '
        'Button159
        '
        Me.Button159.Enabled = False
        Me.Button159.ForeColor = System.Drawing.Color.Black
        Me.Button159.Location = New System.Drawing.Point(186, 46)
        Me.Button159.Name = "Button159"
        Me.Button159.Size = New System.Drawing.Size(85, 27)
        Me.Button159.TabIndex = 341
        Me.Button159.Text = "Copy"
        Me.Button159.UseVisualStyleBackColor = True
        '
        'Button160
        '
        Me.Button160.Enabled = False
        Me.Button160.ForeColor = System.Drawing.Color.Black
        Me.Button160.Location = New System.Drawing.Point(277, 46)
        Me.Button160.Name = "Button160"
        Me.Button160.Size = New System.Drawing.Size(85, 27)
        Me.Button160.TabIndex = 342
        Me.Button160.Text = "Save"
        Me.Button160.UseVisualStyleBackColor = True
        '
        'Label229
        '
        Me.Label229.AutoSize = True
        Me.Label229.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label229.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label229.ForeColor = System.Drawing.Color.Black
        Me.Label229.Location = New System.Drawing.Point(599, 27)
        Me.Label229.Name = "Label229"
        Me.Label229.Size = New System.Drawing.Size(16, 16)
        Me.Label229.TabIndex = 333
        Me.Label229.Text = "X"
        '
        'Label228
        '
        Me.Label228.AutoSize = True
        Me.Label228.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label228.ForeColor = System.Drawing.Color.Black
        Me.Label228.Location = New System.Drawing.Point(220, 27)
        Me.Label228.Name = "Label228"
        Me.Label228.Size = New System.Drawing.Size(211, 18)
        Me.Label228.TabIndex = 276
        Me.Label228.Text = "Wi-Fi Password Viewer"
        '
        'Button74
        '
        Me.Button74.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button74.ForeColor = System.Drawing.Color.Black
        Me.Button74.Location = New System.Drawing.Point(1104, 164)
        Me.Button74.Name = "Button74"
        Me.Button74.Size = New System.Drawing.Size(168, 20)
        Me.Button74.TabIndex = 310
        Me.Button74.TabStop = False
        Me.Button74.Text = "Online / Offline"
        Me.Button74.UseVisualStyleBackColor = False
        '
        'Label250
        '
        Me.Label250.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label250.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label250.ForeColor = System.Drawing.Color.Black
        Me.Label250.Location = New System.Drawing.Point(1478, 411)
        Me.Label250.Name = "Label250"
        Me.Label250.Size = New System.Drawing.Size(158, 21)
        Me.Label250.TabIndex = 311
        '
        'Label251
        '
        Me.Label251.BackColor = System.Drawing.Color.Silver
        Me.Label251.ForeColor = System.Drawing.Color.Black
        Me.Label251.Location = New System.Drawing.Point(1309, 411)
        Me.Label251.Name = "Label251"
        Me.Label251.Size = New System.Drawing.Size(166, 20)
        Me.Label251.TabIndex = 312
        Me.Label251.Text = "First Run:"
        Me.Label251.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer22
        '
        Me.Timer22.Enabled = True
        Me.Timer22.Interval = 1000
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Silver
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(1340, 223)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(135, 20)
        Me.Label27.TabIndex = 164
        Me.Label27.Text = "Server Beta Build:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label255
        '
        Me.Label255.BackColor = System.Drawing.Color.Silver
        Me.Label255.ForeColor = System.Drawing.Color.Black
        Me.Label255.Location = New System.Drawing.Point(1340, 186)
        Me.Label255.Name = "Label255"
        Me.Label255.Size = New System.Drawing.Size(135, 20)
        Me.Label255.TabIndex = 313
        Me.Label255.Text = "Upgrade:"
        Me.Label255.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox7.Location = New System.Drawing.Point(1479, 160)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(158, 21)
        Me.TextBox7.TabIndex = 165
        Me.TextBox7.TabStop = False
        '
        'TextBox49
        '
        Me.TextBox49.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox49.Location = New System.Drawing.Point(1479, 212)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.Size = New System.Drawing.Size(158, 21)
        Me.TextBox49.TabIndex = 317
        Me.TextBox49.TabStop = False
        Me.TextBox49.Text = "1"
        '
        'Label258
        '
        Me.Label258.BackColor = System.Drawing.Color.Silver
        Me.Label258.ForeColor = System.Drawing.Color.Black
        Me.Label258.Location = New System.Drawing.Point(1340, 212)
        Me.Label258.Name = "Label258"
        Me.Label258.Size = New System.Drawing.Size(135, 20)
        Me.Label258.TabIndex = 318
        Me.Label258.Text = "Auto Download:"
        Me.Label258.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox50
        '
        Me.TextBox50.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox50.Location = New System.Drawing.Point(1642, 212)
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(37, 21)
        Me.TextBox50.TabIndex = 319
        Me.TextBox50.TabStop = False
        Me.TextBox50.Text = "1"
        '
        'TextBox47
        '
        Me.TextBox47.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox47.Location = New System.Drawing.Point(1479, 186)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(158, 21)
        Me.TextBox47.TabIndex = 314
        Me.TextBox47.TabStop = False
        '
        'TextBox51
        '
        Me.TextBox51.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox51.Location = New System.Drawing.Point(1278, 163)
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(38, 21)
        Me.TextBox51.TabIndex = 320
        Me.TextBox51.TabStop = False
        Me.TextBox51.Text = "1"
        Me.TextBox51.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox52
        '
        Me.TextBox52.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox52.Location = New System.Drawing.Point(1960, 99)
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.Size = New System.Drawing.Size(37, 21)
        Me.TextBox52.TabIndex = 321
        Me.TextBox52.TabStop = False
        Me.TextBox52.Text = " 0"
        '
        'Label256
        '
        Me.Label256.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label256.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label256.ForeColor = System.Drawing.Color.Black
        Me.Label256.Location = New System.Drawing.Point(1478, 467)
        Me.Label256.Name = "Label256"
        Me.Label256.Size = New System.Drawing.Size(158, 21)
        Me.Label256.TabIndex = 322
        '
        'Label261
        '
        Me.Label261.BackColor = System.Drawing.Color.Silver
        Me.Label261.ForeColor = System.Drawing.Color.Black
        Me.Label261.Location = New System.Drawing.Point(1309, 467)
        Me.Label261.Name = "Label261"
        Me.Label261.Size = New System.Drawing.Size(166, 20)
        Me.Label261.TabIndex = 323
        Me.Label261.Text = "Contact Us:"
        Me.Label261.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button76
        '
        Me.Button76.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button76.ForeColor = System.Drawing.Color.Black
        Me.Button76.Location = New System.Drawing.Point(1642, 467)
        Me.Button76.Name = "Button76"
        Me.Button76.Size = New System.Drawing.Size(79, 21)
        Me.Button76.TabIndex = 324
        Me.Button76.TabStop = False
        Me.Button76.Text = "Contact Us"
        Me.Button76.UseVisualStyleBackColor = False
        '
        'Label262
        '
        Me.Label262.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label262.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label262.ForeColor = System.Drawing.Color.Black
        Me.Label262.Location = New System.Drawing.Point(1478, 439)
        Me.Label262.Name = "Label262"
        Me.Label262.Size = New System.Drawing.Size(158, 21)
        Me.Label262.TabIndex = 325
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.Silver
        Me.Label52.ForeColor = System.Drawing.Color.Black
        Me.Label52.Location = New System.Drawing.Point(1309, 439)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(166, 20)
        Me.Label52.TabIndex = 326
        Me.Label52.Text = "Install Date:"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer23
        '
        Me.Timer23.Interval = 1000
        '
        'Timer24
        '
        Me.Timer24.Interval = 1000
        '
        'Timer25
        '
        Me.Timer25.Interval = 1000
        '
        'Timer26
        '
        Me.Timer26.Interval = 1000
        '
        'Timer27
        '
        Me.Timer27.Interval = 1000
        '
        'Timer28
        '
        Me.Timer28.Interval = 1000
        '
        'Timer29
        '
        Me.Timer29.Interval = 1000
        '
        'Button81
        '
        Me.Button81.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button81.ForeColor = System.Drawing.Color.Black
        Me.Button81.Location = New System.Drawing.Point(940, 738)
        Me.Button81.Name = "Button81"
        Me.Button81.Size = New System.Drawing.Size(159, 27)
        Me.Button81.TabIndex = 327
        Me.Button81.TabStop = False
        Me.Button81.Text = "Open Hint"
        Me.Button81.UseVisualStyleBackColor = False
        '
        'Panel28
        '
        Me.Panel28.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Panel28.Controls.Add(Me.Label319)
        Me.Panel28.Controls.Add(Me.Button82)
        Me.Panel28.Controls.Add(Me.Label265)
        Me.Panel28.Location = New System.Drawing.Point(13, 791)
        Me.Panel28.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel28.Name = "Panel28"
        Me.Panel28.Size = New System.Drawing.Size(282, 126)
        Me.Panel28.TabIndex = 328
        Me.Panel28.Visible = False
        '
        'Label319
        '
        Me.Label319.AutoSize = True
        Me.Label319.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label319.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label319.ForeColor = System.Drawing.Color.Black
        Me.Label319.Location = New System.Drawing.Point(263, 4)
        Me.Label319.Name = "Label319"
        Me.Label319.Size = New System.Drawing.Size(16, 16)
        Me.Label319.TabIndex = 332
        Me.Label319.Text = "X"
        '
        'Button82
        '
        Me.Button82.ForeColor = System.Drawing.Color.Black
        Me.Button82.Location = New System.Drawing.Point(89, 70)
        Me.Button82.Name = "Button82"
        Me.Button82.Size = New System.Drawing.Size(105, 33)
        Me.Button82.TabIndex = 329
        Me.Button82.Text = "Release Notes"
        Me.Button82.UseVisualStyleBackColor = True
        '
        'Label265
        '
        Me.Label265.ForeColor = System.Drawing.Color.Black
        Me.Label265.Location = New System.Drawing.Point(37, 24)
        Me.Label265.Name = "Label265"
        Me.Label265.Size = New System.Drawing.Size(203, 30)
        Me.Label265.TabIndex = 0
        Me.Label265.Text = "Your copy of BriroVel was updated."
        '
        'Label266
        '
        Me.Label266.BackColor = System.Drawing.Color.Silver
        Me.Label266.ForeColor = System.Drawing.Color.Black
        Me.Label266.Location = New System.Drawing.Point(931, 361)
        Me.Label266.Name = "Label266"
        Me.Label266.Size = New System.Drawing.Size(168, 20)
        Me.Label266.TabIndex = 330
        Me.Label266.Text = "Windows 11:"
        Me.Label266.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox48
        '
        Me.TextBox48.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox48.Location = New System.Drawing.Point(1105, 361)
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.Size = New System.Drawing.Size(168, 21)
        Me.TextBox48.TabIndex = 329
        Me.TextBox48.TabStop = False
        '
        'Button83
        '
        Me.Button83.ForeColor = System.Drawing.Color.Black
        Me.Button83.Location = New System.Drawing.Point(30, 117)
        Me.Button83.Name = "Button83"
        Me.Button83.Size = New System.Drawing.Size(222, 33)
        Me.Button83.TabIndex = 59
        Me.Button83.Text = "Contact Calsarex Computers"
        Me.ToolTip1.SetToolTip(Me.Button83, "Calsarex Computers Contact Info")
        Me.Button83.UseVisualStyleBackColor = True
        '
        'Label333
        '
        Me.Label333.AutoSize = True
        Me.Label333.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label333.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label333.ForeColor = System.Drawing.Color.Black
        Me.Label333.Location = New System.Drawing.Point(223, 22)
        Me.Label333.Name = "Label333"
        Me.Label333.Size = New System.Drawing.Size(191, 18)
        Me.Label333.TabIndex = 382
        Me.Label333.Text = "Drive(s) Information"
        Me.ToolTip1.SetToolTip(Me.Label333, "Recheck Health Status")
        '
    End Sub

End Class
