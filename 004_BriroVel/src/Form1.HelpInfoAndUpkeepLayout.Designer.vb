Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        '
        'Label143
        '
        Me.Label143.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label143.ForeColor = System.Drawing.Color.Black
        Me.Label143.Location = New System.Drawing.Point(199, 39)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(431, 20)
        Me.Label143.TabIndex = 233
        Me.Label143.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label142
        '
        Me.Label142.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label142.ForeColor = System.Drawing.Color.Black
        Me.Label142.Location = New System.Drawing.Point(15, 37)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(178, 20)
        Me.Label142.TabIndex = 232
        Me.Label142.Text = "System Manufacturer:"
        Me.Label142.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label141
        '
        Me.Label141.BackColor = System.Drawing.Color.White
        Me.Label141.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label141.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label141.ForeColor = System.Drawing.Color.Black
        Me.Label141.Location = New System.Drawing.Point(199, 15)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(431, 20)
        Me.Label141.TabIndex = 231
        Me.Label141.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button26
        '
        Me.Button26.ForeColor = System.Drawing.Color.Black
        Me.Button26.Location = New System.Drawing.Point(857, 276)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(239, 27)
        Me.Button26.TabIndex = 218
        Me.Button26.TabStop = False
        Me.Button26.Text = "Device Info"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Label139
        '
        Me.Label139.BackColor = System.Drawing.Color.White
        Me.Label139.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label139.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label139.ForeColor = System.Drawing.Color.Black
        Me.Label139.Location = New System.Drawing.Point(15, 15)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(178, 20)
        Me.Label139.TabIndex = 230
        Me.Label139.Text = "Model:"
        Me.Label139.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox31
        '
        Me.TextBox31.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox31.Location = New System.Drawing.Point(1104, 102)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(168, 21)
        Me.TextBox31.TabIndex = 275
        Me.TextBox31.TabStop = False
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel16.Controls.Add(Me.Button154)
        Me.Panel16.Controls.Add(Me.Button153)
        Me.Panel16.Controls.Add(Me.Button139)
        Me.Panel16.Controls.Add(Me.Button112)
        Me.Panel16.Controls.Add(Me.Button111)
        Me.Panel16.Controls.Add(Me.Button110)
        Me.Panel16.Controls.Add(Me.Label136)
        Me.Panel16.Controls.Add(Me.Label160)
        Me.Panel16.Controls.Add(Me.Button38)
        Me.Panel16.Controls.Add(Me.Button37)
        Me.Panel16.Controls.Add(Me.Button36)
        Me.Panel16.Controls.Add(Me.Button35)
        Me.Panel16.Controls.Add(Me.Button34)
        Me.Panel16.Controls.Add(Me.Button33)
        Me.Panel16.Controls.Add(Me.Button32)
        Me.Panel16.Controls.Add(Me.Button31)
        Me.Panel16.Controls.Add(Me.Button30)
        Me.Panel16.Location = New System.Drawing.Point(1825, 486)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(79, 22)
        Me.Panel16.TabIndex = 233
        Me.Panel16.Visible = False
        '
        'Button154
        '
        Me.Button154.ForeColor = System.Drawing.Color.Black
        Me.Button154.Location = New System.Drawing.Point(179, 330)
        Me.Button154.Name = "Button154"
        Me.Button154.Size = New System.Drawing.Size(142, 35)
        Me.Button154.TabIndex = 329
        Me.Button154.Text = "Submit Driver Info"
        Me.Button154.UseVisualStyleBackColor = True
        '
        'Button153
        '
        Me.Button153.ForeColor = System.Drawing.Color.Black
        Me.Button153.Location = New System.Drawing.Point(327, 330)
        Me.Button153.Name = "Button153"
        Me.Button153.Size = New System.Drawing.Size(142, 35)
        Me.Button153.TabIndex = 330
        Me.Button153.Text = "Your Drivers"
        Me.Button153.UseVisualStyleBackColor = True
        Me.Button153.Visible = False
        '
        'Button139
        '
        Me.Button139.ForeColor = System.Drawing.Color.Black
        Me.Button139.Location = New System.Drawing.Point(475, 254)
        Me.Button139.Name = "Button139"
        Me.Button139.Size = New System.Drawing.Size(142, 35)
        Me.Button139.TabIndex = 279
        Me.Button139.Text = "LG®"
        Me.Button139.UseVisualStyleBackColor = True
        '
        'Button112
        '
        Me.Button112.ForeColor = System.Drawing.Color.Black
        Me.Button112.Location = New System.Drawing.Point(327, 254)
        Me.Button112.Name = "Button112"
        Me.Button112.Size = New System.Drawing.Size(142, 35)
        Me.Button112.TabIndex = 278
        Me.Button112.Text = "nVidia®"
        Me.Button112.UseVisualStyleBackColor = True
        '
        'Button111
        '
        Me.Button111.ForeColor = System.Drawing.Color.Black
        Me.Button111.Location = New System.Drawing.Point(179, 254)
        Me.Button111.Name = "Button111"
        Me.Button111.Size = New System.Drawing.Size(142, 35)
        Me.Button111.TabIndex = 277
        Me.Button111.Text = "AMD®"
        Me.Button111.UseVisualStyleBackColor = True
        '
        'Button110
        '
        Me.Button110.ForeColor = System.Drawing.Color.Black
        Me.Button110.Location = New System.Drawing.Point(31, 254)
        Me.Button110.Name = "Button110"
        Me.Button110.Size = New System.Drawing.Size(142, 35)
        Me.Button110.TabIndex = 276
        Me.Button110.Text = "Intel®"
        Me.Button110.UseVisualStyleBackColor = True
        '
        'Label136
        '
        Me.Label136.AutoSize = True
        Me.Label136.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label136.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label136.ForeColor = System.Drawing.Color.Black
        Me.Label136.Location = New System.Drawing.Point(599, 25)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(16, 16)
        Me.Label136.TabIndex = 327
        Me.Label136.Text = "X"
        '
        'Label160
        '
        Me.Label160.AutoSize = True
        Me.Label160.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label160.ForeColor = System.Drawing.Color.Black
        Me.Label160.Location = New System.Drawing.Point(173, 43)
        Me.Label160.Name = "Label160"
        Me.Label160.Size = New System.Drawing.Size(303, 18)
        Me.Label160.TabIndex = 276
        Me.Label160.Text = "Computer Manufacturer's Drivers"
        '
        'Button38
        '
        Me.Button38.ForeColor = System.Drawing.Color.Black
        Me.Button38.Location = New System.Drawing.Point(475, 178)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(142, 35)
        Me.Button38.TabIndex = 275
        Me.Button38.Text = "Gigabyte®"
        Me.Button38.UseVisualStyleBackColor = True
        '
        'Button37
        '
        Me.Button37.ForeColor = System.Drawing.Color.Black
        Me.Button37.Location = New System.Drawing.Point(327, 178)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(142, 35)
        Me.Button37.TabIndex = 274
        Me.Button37.Text = "MSI®"
        Me.Button37.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.ForeColor = System.Drawing.Color.Black
        Me.Button36.Location = New System.Drawing.Point(179, 178)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(142, 35)
        Me.Button36.TabIndex = 273
        Me.Button36.Text = "Dell®"
        Me.Button36.UseVisualStyleBackColor = True
        '
        'Button35
        '
        Me.Button35.ForeColor = System.Drawing.Color.Black
        Me.Button35.Location = New System.Drawing.Point(31, 178)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(142, 35)
        Me.Button35.TabIndex = 272
        Me.Button35.Text = "ASUS®"
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button34
        '
        Me.Button34.ForeColor = System.Drawing.Color.Black
        Me.Button34.Location = New System.Drawing.Point(475, 101)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(142, 35)
        Me.Button34.TabIndex = 271
        Me.Button34.Text = "Acer®"
        Me.Button34.UseVisualStyleBackColor = True
        '
        'Button33
        '
        Me.Button33.ForeColor = System.Drawing.Color.Black
        Me.Button33.Location = New System.Drawing.Point(327, 101)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(142, 35)
        Me.Button33.TabIndex = 270
        Me.Button33.Text = "Dynabook®"
        Me.Button33.UseVisualStyleBackColor = True
        '
        'Button32
        '
        Me.Button32.ForeColor = System.Drawing.Color.Black
        Me.Button32.Location = New System.Drawing.Point(179, 101)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(142, 35)
        Me.Button32.TabIndex = 269
        Me.Button32.Text = "HP®"
        Me.Button32.UseVisualStyleBackColor = True
        '
        'Button31
        '
        Me.Button31.ForeColor = System.Drawing.Color.Black
        Me.Button31.Location = New System.Drawing.Point(31, 101)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(142, 35)
        Me.Button31.TabIndex = 268
        Me.Button31.Text = "Lenovo®"
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.ForeColor = System.Drawing.Color.Black
        Me.Button30.Location = New System.Drawing.Point(31, 330)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(142, 35)
        Me.Button30.TabIndex = 328
        Me.Button30.Text = "Save Hardware List"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Label178
        '
        Me.Label178.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label178.ForeColor = System.Drawing.Color.Black
        Me.Label178.Location = New System.Drawing.Point(13, 542)
        Me.Label178.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Label178.Name = "Label178"
        Me.Label178.Size = New System.Drawing.Size(282, 78)
        Me.Label178.TabIndex = 277
        Me.Label178.Text = "Saved to a text file on your desktop named Calsarex Computers Hardware List.txt"
        Me.Label178.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label178.Visible = False
        '
        'Timer8
        '
        Me.Timer8.Interval = 5000
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.Color.White
        Me.Panel17.Controls.Add(Me.Button150)
        Me.Panel17.Controls.Add(Me.Button152)
        Me.Panel17.Controls.Add(Me.Button133)
        Me.Panel17.Controls.Add(Me.Button117)
        Me.Panel17.Controls.Add(Me.Label254)
        Me.Panel17.Controls.Add(Me.Button115)
        Me.Panel17.Controls.Add(Me.TextBox45)
        Me.Panel17.Controls.Add(Me.TextBox46)
        Me.Panel17.Controls.Add(Me.Label253)
        Me.Panel17.Controls.Add(Me.TextBox44)
        Me.Panel17.Controls.Add(Me.Button63)
        Me.Panel17.Controls.Add(Me.Label252)
        Me.Panel17.Controls.Add(Me.ProgressBar3)
        Me.Panel17.Controls.Add(Me.ProgressBar2)
        Me.Panel17.Controls.Add(Me.ProgressBar1)
        Me.Panel17.Controls.Add(Me.Button51)
        Me.Panel17.Controls.Add(Me.Button50)
        Me.Panel17.Controls.Add(Me.Button49)
        Me.Panel17.Controls.Add(Me.Button48)
        Me.Panel17.Controls.Add(Me.Button47)
        Me.Panel17.Controls.Add(Me.Button46)
        Me.Panel17.Controls.Add(Me.Label180)
        Me.Panel17.Controls.Add(Me.Button45)
        Me.Panel17.Controls.Add(Me.Button44)
        Me.Panel17.Controls.Add(Me.Button42)
        Me.Panel17.Controls.Add(Me.Button41)
        Me.Panel17.Controls.Add(Me.Label179)
        Me.Panel17.Controls.Add(Me.Label182)
        Me.Panel17.Location = New System.Drawing.Point(1909, 583)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(79, 20)
        Me.Panel17.TabIndex = 234
        Me.Panel17.Visible = False
        '
        'Button150
        '
        Me.Button150.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button150.ForeColor = System.Drawing.Color.Black
        Me.Button150.Location = New System.Drawing.Point(26, 425)
        Me.Button150.Name = "Button150"
        Me.Button150.Size = New System.Drawing.Size(191, 35)
        Me.Button150.TabIndex = 130
        Me.Button150.Text = "Reboot to Recovery"
        Me.Button150.UseVisualStyleBackColor = True
        '
        'Button152
        '
        Me.Button152.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button152.ForeColor = System.Drawing.Color.Black
        Me.Button152.Location = New System.Drawing.Point(420, 365)
        Me.Button152.Name = "Button152"
        Me.Button152.Size = New System.Drawing.Size(191, 35)
        Me.Button152.TabIndex = 129
        Me.Button152.Text = "Reboot to BIOS | Firmware"
        Me.Button152.UseVisualStyleBackColor = True
        '
        'Button133
        '
        Me.Button133.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button133.ForeColor = System.Drawing.Color.Black
        Me.Button133.Location = New System.Drawing.Point(420, 218)
        Me.Button133.Name = "Button133"
        Me.Button133.Size = New System.Drawing.Size(191, 35)
        Me.Button133.TabIndex = 123
        Me.Button133.Text = "Create Calsarex Tools Icon"
        Me.Button133.UseVisualStyleBackColor = True
        '
        'Button117
        '
        Me.Button117.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button117.ForeColor = System.Drawing.Color.Black
        Me.Button117.Location = New System.Drawing.Point(223, 100)
        Me.Button117.Name = "Button117"
        Me.Button117.Size = New System.Drawing.Size(191, 35)
        Me.Button117.TabIndex = 116
        Me.Button117.Text = "Turn Uptime Autorun"
        Me.Button117.UseVisualStyleBackColor = True
        '
        'Label254
        '
        Me.Label254.ForeColor = System.Drawing.Color.Black
        Me.Label254.Location = New System.Drawing.Point(680, 168)
        Me.Label254.Name = "Label254"
        Me.Label254.Size = New System.Drawing.Size(135, 20)
        Me.Label254.TabIndex = 317
        Me.Label254.Text = "Actual Beta File Size:"
        Me.Label254.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox45
        '
        Me.TextBox45.Location = New System.Drawing.Point(821, 101)
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(158, 21)
        Me.TextBox45.TabIndex = 316
        Me.TextBox45.TabStop = False
        '
        'TextBox46
        '
        Me.TextBox46.Location = New System.Drawing.Point(821, 167)
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.Size = New System.Drawing.Size(158, 21)
        Me.TextBox46.TabIndex = 217
        Me.TextBox46.TabStop = False
        '
        'Label253
        '
        Me.Label253.ForeColor = System.Drawing.Color.Black
        Me.Label253.Location = New System.Drawing.Point(681, 100)
        Me.Label253.Name = "Label253"
        Me.Label253.Size = New System.Drawing.Size(135, 20)
        Me.Label253.TabIndex = 315
        Me.Label253.Text = "Release File Size:"
        Me.Label253.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox44
        '
        Me.TextBox44.Location = New System.Drawing.Point(821, 128)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(158, 21)
        Me.TextBox44.TabIndex = 314
        Me.TextBox44.TabStop = False
        '
        'Button63
        '
        Me.Button63.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button63.ForeColor = System.Drawing.Color.Black
        Me.Button63.Location = New System.Drawing.Point(223, 305)
        Me.Button63.Name = "Button63"
        Me.Button63.Size = New System.Drawing.Size(191, 35)
        Me.Button63.TabIndex = 125
        Me.Button63.Text = "Wi-Fi Password Viewer"
        Me.Button63.UseVisualStyleBackColor = True
        '
        'Label252
        '
        Me.Label252.ForeColor = System.Drawing.Color.Black
        Me.Label252.Location = New System.Drawing.Point(681, 128)
        Me.Label252.Name = "Label252"
        Me.Label252.Size = New System.Drawing.Size(135, 20)
        Me.Label252.TabIndex = 313
        Me.Label252.Text = "Beta File Size:"
        Me.Label252.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProgressBar3
        '
        Me.ProgressBar3.Location = New System.Drawing.Point(422, 194)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(188, 5)
        Me.ProgressBar3.TabIndex = 215
        Me.ProgressBar3.Visible = False
        '
        'ProgressBar2
        '
        Me.ProgressBar2.BackColor = System.Drawing.Color.White
        Me.ProgressBar2.Location = New System.Drawing.Point(26, 194)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(188, 5)
        Me.ProgressBar2.TabIndex = 214
        Me.ProgressBar2.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(225, 194)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(188, 5)
        Me.ProgressBar1.TabIndex = 213
        Me.ProgressBar1.Visible = False
        '
        'Button51
        '
        Me.Button51.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button51.ForeColor = System.Drawing.Color.Black
        Me.Button51.Location = New System.Drawing.Point(223, 365)
        Me.Button51.Name = "Button51"
        Me.Button51.Size = New System.Drawing.Size(191, 35)
        Me.Button51.TabIndex = 128
        Me.Button51.Text = "Calsarex Tools"
        Me.Button51.UseVisualStyleBackColor = True
        '
        'Button50
        '
        Me.Button50.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button50.ForeColor = System.Drawing.Color.Black
        Me.Button50.Location = New System.Drawing.Point(26, 365)
        Me.Button50.Name = "Button50"
        Me.Button50.Size = New System.Drawing.Size(191, 35)
        Me.Button50.TabIndex = 127
        Me.Button50.Text = "Cloudflare® DNS Resolver"
        Me.Button50.UseVisualStyleBackColor = True
        '
        'Button49
        '
        Me.Button49.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button49.ForeColor = System.Drawing.Color.Black
        Me.Button49.Location = New System.Drawing.Point(420, 305)
        Me.Button49.Name = "Button49"
        Me.Button49.Size = New System.Drawing.Size(191, 35)
        Me.Button49.TabIndex = 126
        Me.Button49.Text = "Printer Drivers"
        Me.Button49.UseVisualStyleBackColor = True
        '
        'Button48
        '
        Me.Button48.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button48.ForeColor = System.Drawing.Color.Black
        Me.Button48.Location = New System.Drawing.Point(26, 305)
        Me.Button48.Name = "Button48"
        Me.Button48.Size = New System.Drawing.Size(191, 35)
        Me.Button48.TabIndex = 124
        Me.Button48.Text = "Wi-Fi Connect Help"
        Me.Button48.UseVisualStyleBackColor = True
        '
        'Button47
        '
        Me.Button47.Enabled = False
        Me.Button47.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button47.ForeColor = System.Drawing.Color.Black
        Me.Button47.Location = New System.Drawing.Point(223, 159)
        Me.Button47.Name = "Button47"
        Me.Button47.Size = New System.Drawing.Size(191, 35)
        Me.Button47.TabIndex = 119
        Me.Button47.Text = "Download IXRORIO Beta"
        Me.Button47.UseVisualStyleBackColor = True
        '
        'Button46
        '
        Me.Button46.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button46.ForeColor = System.Drawing.Color.Black
        Me.Button46.Location = New System.Drawing.Point(24, 159)
        Me.Button46.Name = "Button46"
        Me.Button46.Size = New System.Drawing.Size(191, 35)
        Me.Button46.TabIndex = 118
        Me.Button46.Text = "Download IXRORIO Release"
        Me.Button46.UseVisualStyleBackColor = True
        '
        'Label180
        '
        Me.Label180.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label180.Location = New System.Drawing.Point(18, 278)
        Me.Label180.Name = "Label180"
        Me.Label180.Size = New System.Drawing.Size(600, 1)
        Me.Label180.TabIndex = 205
        Me.Label180.Text = "Label180"
        '
        'Button45
        '
        Me.Button45.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button45.ForeColor = System.Drawing.Color.Black
        Me.Button45.Location = New System.Drawing.Point(420, 159)
        Me.Button45.Name = "Button45"
        Me.Button45.Size = New System.Drawing.Size(191, 35)
        Me.Button45.TabIndex = 120
        Me.Button45.Text = "Update Database"
        Me.Button45.UseVisualStyleBackColor = True
        '
        'Button44
        '
        Me.Button44.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button44.ForeColor = System.Drawing.Color.Black
        Me.Button44.Location = New System.Drawing.Point(24, 100)
        Me.Button44.Name = "Button44"
        Me.Button44.Size = New System.Drawing.Size(191, 35)
        Me.Button44.TabIndex = 115
        Me.Button44.Text = "Turn Autorun Info"
        Me.Button44.UseVisualStyleBackColor = True
        '
        'Button42
        '
        Me.Button42.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button42.ForeColor = System.Drawing.Color.Black
        Me.Button42.Location = New System.Drawing.Point(225, 218)
        Me.Button42.Name = "Button42"
        Me.Button42.Size = New System.Drawing.Size(191, 35)
        Me.Button42.TabIndex = 122
        Me.Button42.Text = "Create IXRORIO Icon"
        Me.Button42.UseVisualStyleBackColor = True
        '
        'Button41
        '
        Me.Button41.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button41.ForeColor = System.Drawing.Color.Black
        Me.Button41.Location = New System.Drawing.Point(420, 101)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(191, 35)
        Me.Button41.TabIndex = 117
        Me.Button41.Text = "IXRORIO Release Notes"
        Me.Button41.UseVisualStyleBackColor = True
        '
        'Label179
        '
        Me.Label179.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label179.Location = New System.Drawing.Point(18, 73)
        Me.Label179.Name = "Label179"
        Me.Label179.Size = New System.Drawing.Size(600, 1)
        Me.Label179.TabIndex = 198
        Me.Label179.Text = "Label179"
        '
        'Label182
        '
        Me.Label182.AutoSize = True
        Me.Label182.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label182.ForeColor = System.Drawing.Color.Black
        Me.Label182.Location = New System.Drawing.Point(250, 26)
        Me.Label182.Name = "Label182"
        Me.Label182.Size = New System.Drawing.Size(137, 18)
        Me.Label182.TabIndex = 1
        Me.Label182.Text = "  Help and Info"
        '
        'Panel27
        '
        Me.Panel27.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Panel27.Controls.Add(Me.Label264)
        Me.Panel27.Location = New System.Drawing.Point(13, 257)
        Me.Panel27.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel27.Name = "Panel27"
        Me.Panel27.Size = New System.Drawing.Size(282, 78)
        Me.Panel27.TabIndex = 327
        Me.Panel27.Visible = False
        '
        'Label264
        '
        Me.Label264.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label264.ForeColor = System.Drawing.Color.Black
        Me.Label264.Location = New System.Drawing.Point(11, 10)
        Me.Label264.Name = "Label264"
        Me.Label264.Size = New System.Drawing.Size(260, 56)
        Me.Label264.TabIndex = 0
        Me.Label264.Text = "There was a problem downloading BriroVel, please try again."
        Me.Label264.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel18
        '
        Me.Panel18.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel18.Controls.Add(Me.Label184)
        Me.Panel18.Controls.Add(Me.Label183)
        Me.Panel18.Controls.Add(Me.Button53)
        Me.Panel18.Controls.Add(Me.Button54)
        Me.Panel18.Controls.Add(Me.Button55)
        Me.Panel18.Controls.Add(Me.Button56)
        Me.Panel18.Controls.Add(Me.Button57)
        Me.Panel18.Controls.Add(Me.Button58)
        Me.Panel18.Location = New System.Drawing.Point(1909, 847)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(79, 22)
        Me.Panel18.TabIndex = 235
        Me.Panel18.Visible = False
        '
        'Label184
        '
        Me.Label184.AutoSize = True
        Me.Label184.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label184.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label184.ForeColor = System.Drawing.Color.Black
        Me.Label184.Location = New System.Drawing.Point(599, 25)
        Me.Label184.Name = "Label184"
        Me.Label184.Size = New System.Drawing.Size(16, 16)
        Me.Label184.TabIndex = 328
        Me.Label184.Text = "X"
        '
        'Label183
        '
        Me.Label183.AutoSize = True
        Me.Label183.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label183.ForeColor = System.Drawing.Color.Black
        Me.Label183.Location = New System.Drawing.Point(187, 52)
        Me.Label183.Name = "Label183"
        Me.Label183.Size = New System.Drawing.Size(277, 18)
        Me.Label183.TabIndex = 276
        Me.Label183.Text = "Printer Manufacturer's Drivers"
        '
        'Button53
        '
        Me.Button53.ForeColor = System.Drawing.Color.Black
        Me.Button53.Location = New System.Drawing.Point(180, 195)
        Me.Button53.Name = "Button53"
        Me.Button53.Size = New System.Drawing.Size(142, 35)
        Me.Button53.TabIndex = 273
        Me.Button53.Text = "Dell®"
        Me.Button53.UseVisualStyleBackColor = True
        '
        'Button54
        '
        Me.Button54.ForeColor = System.Drawing.Color.Black
        Me.Button54.Location = New System.Drawing.Point(32, 195)
        Me.Button54.Name = "Button54"
        Me.Button54.Size = New System.Drawing.Size(142, 35)
        Me.Button54.TabIndex = 272
        Me.Button54.Text = "Kodak®"
        Me.Button54.UseVisualStyleBackColor = True
        '
        'Button55
        '
        Me.Button55.ForeColor = System.Drawing.Color.Black
        Me.Button55.Location = New System.Drawing.Point(476, 118)
        Me.Button55.Name = "Button55"
        Me.Button55.Size = New System.Drawing.Size(142, 35)
        Me.Button55.TabIndex = 271
        Me.Button55.Text = "Canon®"
        Me.Button55.UseVisualStyleBackColor = True
        '
        'Button56
        '
        Me.Button56.ForeColor = System.Drawing.Color.Black
        Me.Button56.Location = New System.Drawing.Point(328, 118)
        Me.Button56.Name = "Button56"
        Me.Button56.Size = New System.Drawing.Size(142, 35)
        Me.Button56.TabIndex = 270
        Me.Button56.Text = "Brother®"
        Me.Button56.UseVisualStyleBackColor = True
        '
        'Button57
        '
        Me.Button57.ForeColor = System.Drawing.Color.Black
        Me.Button57.Location = New System.Drawing.Point(180, 118)
        Me.Button57.Name = "Button57"
        Me.Button57.Size = New System.Drawing.Size(142, 35)
        Me.Button57.TabIndex = 269
        Me.Button57.Text = "Epson®"
        Me.Button57.UseVisualStyleBackColor = True
        '
        'Button58
        '
        Me.Button58.ForeColor = System.Drawing.Color.Black
        Me.Button58.Location = New System.Drawing.Point(32, 118)
        Me.Button58.Name = "Button58"
        Me.Button58.Size = New System.Drawing.Size(142, 35)
        Me.Button58.TabIndex = 268
        Me.Button58.Text = "HP®"
        Me.Button58.UseVisualStyleBackColor = True
        '
        'Panel19
        '
        Me.Panel19.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel19.Controls.Add(Me.Label185)
        Me.Panel19.Controls.Add(Me.Button39)
        Me.Panel19.Controls.Add(Me.ComboBox1)
        Me.Panel19.Controls.Add(Me.Label192)
        Me.Panel19.Controls.Add(Me.Label188)
        Me.Panel19.Controls.Add(Me.Label193)
        Me.Panel19.Controls.Add(Me.Label181)
        Me.Panel19.Controls.Add(Me.Label194)
        Me.Panel19.Controls.Add(Me.Label186)
        Me.Panel19.Controls.Add(Me.Label187)
        Me.Panel19.Controls.Add(Me.Label195)
        Me.Panel19.Controls.Add(Me.Label189)
        Me.Panel19.Controls.Add(Me.Label190)
        Me.Panel19.Location = New System.Drawing.Point(1909, 824)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(79, 22)
        Me.Panel19.TabIndex = 236
        Me.Panel19.Visible = False
        '
        'Label185
        '
        Me.Label185.AutoSize = True
        Me.Label185.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label185.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label185.ForeColor = System.Drawing.Color.Black
        Me.Label185.Location = New System.Drawing.Point(599, 25)
        Me.Label185.Name = "Label185"
        Me.Label185.Size = New System.Drawing.Size(16, 16)
        Me.Label185.TabIndex = 329
        Me.Label185.Text = "X"
        '
        'Button39
        '
        Me.Button39.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button39.ForeColor = System.Drawing.Color.Black
        Me.Button39.Location = New System.Drawing.Point(261, 280)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(129, 35)
        Me.Button39.TabIndex = 289
        Me.Button39.Text = "Read More"
        Me.Button39.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"DNS Resolver", "DNS Resolver and Block Malware", "DNS Resolver and Block Malware and Adult Content"})
        Me.ComboBox1.Location = New System.Drawing.Point(159, 113)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(336, 21)
        Me.ComboBox1.TabIndex = 287
        Me.ComboBox1.Text = "DNS Resolver"
        '
        'Label192
        '
        Me.Label192.AutoSize = True
        Me.Label192.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label192.ForeColor = System.Drawing.Color.Black
        Me.Label192.Location = New System.Drawing.Point(159, 234)
        Me.Label192.Name = "Label192"
        Me.Label192.Size = New System.Drawing.Size(176, 14)
        Me.Label192.TabIndex = 286
        Me.Label192.Text = "IPv6 Alternate DNS server:"
        '
        'Label188
        '
        Me.Label188.AutoSize = True
        Me.Label188.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label188.ForeColor = System.Drawing.Color.Black
        Me.Label188.Location = New System.Drawing.Point(156, 68)
        Me.Label188.Name = "Label188"
        Me.Label188.Size = New System.Drawing.Size(339, 14)
        Me.Label188.TabIndex = 279
        Me.Label188.Text = "A blazing fast DNS resolver built for private browsing"
        '
        'Label193
        '
        Me.Label193.AutoSize = True
        Me.Label193.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label193.ForeColor = System.Drawing.Color.Black
        Me.Label193.Location = New System.Drawing.Point(160, 209)
        Me.Label193.Name = "Label193"
        Me.Label193.Size = New System.Drawing.Size(177, 14)
        Me.Label193.TabIndex = 285
        Me.Label193.Text = "IPv6 Preferred DNS server:"
        '
        'Label181
        '
        Me.Label181.AutoSize = True
        Me.Label181.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label181.ForeColor = System.Drawing.Color.Black
        Me.Label181.Location = New System.Drawing.Point(207, 21)
        Me.Label181.Name = "Label181"
        Me.Label181.Size = New System.Drawing.Size(237, 18)
        Me.Label181.TabIndex = 276
        Me.Label181.Text = "Cloudflare® DNS Resolver"
        '
        'Label194
        '
        Me.Label194.AutoSize = True
        Me.Label194.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label194.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label194.ForeColor = System.Drawing.Color.Black
        Me.Label194.Location = New System.Drawing.Point(333, 234)
        Me.Label194.Name = "Label194"
        Me.Label194.Size = New System.Drawing.Size(163, 14)
        Me.Label194.TabIndex = 284
        Me.Label194.Text = "2606:4700:4700::1001  "
        '
        'Label186
        '
        Me.Label186.AutoSize = True
        Me.Label186.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label186.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label186.ForeColor = System.Drawing.Color.Black
        Me.Label186.Location = New System.Drawing.Point(334, 159)
        Me.Label186.Name = "Label186"
        Me.Label186.Size = New System.Drawing.Size(51, 14)
        Me.Label186.TabIndex = 277
        Me.Label186.Text = "1.1.1.1"
        '
        'Label187
        '
        Me.Label187.AutoSize = True
        Me.Label187.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label187.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label187.ForeColor = System.Drawing.Color.Black
        Me.Label187.Location = New System.Drawing.Point(334, 184)
        Me.Label187.Name = "Label187"
        Me.Label187.Size = New System.Drawing.Size(51, 14)
        Me.Label187.TabIndex = 278
        Me.Label187.Text = "1.0.0.1"
        '
        'Label195
        '
        Me.Label195.AutoSize = True
        Me.Label195.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label195.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label195.ForeColor = System.Drawing.Color.Black
        Me.Label195.Location = New System.Drawing.Point(334, 209)
        Me.Label195.Name = "Label195"
        Me.Label195.Size = New System.Drawing.Size(155, 14)
        Me.Label195.TabIndex = 283
        Me.Label195.Text = "2606:4700:4700::1111"
        '
        'Label189
        '
        Me.Label189.AutoSize = True
        Me.Label189.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label189.ForeColor = System.Drawing.Color.Black
        Me.Label189.Location = New System.Drawing.Point(160, 159)
        Me.Label189.Name = "Label189"
        Me.Label189.Size = New System.Drawing.Size(177, 14)
        Me.Label189.TabIndex = 280
        Me.Label189.Text = "IPv4 Preferred DNS server:"
        '
        'Label190
        '
        Me.Label190.AutoSize = True
        Me.Label190.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label190.ForeColor = System.Drawing.Color.Black
        Me.Label190.Location = New System.Drawing.Point(160, 184)
        Me.Label190.Name = "Label190"
        Me.Label190.Size = New System.Drawing.Size(176, 14)
        Me.Label190.TabIndex = 281
        Me.Label190.Text = "IPv4 Alternate DNS server:"
        '
        'Panel20
        '
        Me.Panel20.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel20.Controls.Add(Me.Label199)
        Me.Panel20.Controls.Add(Me.Label203)
        Me.Panel20.Controls.Add(Me.Label202)
        Me.Panel20.Controls.Add(Me.Label201)
        Me.Panel20.Controls.Add(Me.Label200)
        Me.Panel20.Controls.Add(Me.Label197)
        Me.Panel20.Controls.Add(Me.Label191)
        Me.Panel20.Controls.Add(Me.Button52)
        Me.Panel20.Controls.Add(Me.Label196)
        Me.Panel20.Controls.Add(Me.Label198)
        Me.Panel20.Location = New System.Drawing.Point(1909, 778)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(79, 21)
        Me.Panel20.TabIndex = 303
        Me.Panel20.Visible = False
        '
        'Label199
        '
        Me.Label199.AutoSize = True
        Me.Label199.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label199.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label199.ForeColor = System.Drawing.Color.Black
        Me.Label199.Location = New System.Drawing.Point(599, 25)
        Me.Label199.Name = "Label199"
        Me.Label199.Size = New System.Drawing.Size(16, 16)
        Me.Label199.TabIndex = 330
        Me.Label199.Text = "X"
        '
        'Label203
        '
        Me.Label203.AutoSize = True
        Me.Label203.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label203.ForeColor = System.Drawing.Color.Black
        Me.Label203.Location = New System.Drawing.Point(101, 299)
        Me.Label203.Name = "Label203"
        Me.Label203.Size = New System.Drawing.Size(448, 14)
        Me.Label203.TabIndex = 304
        Me.Label203.Text = "Sometimes the WiFi Password / Network Key is printed on your router"
        '
        'Label202
        '
        Me.Label202.AutoSize = True
        Me.Label202.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label202.ForeColor = System.Drawing.Color.Black
        Me.Label202.Location = New System.Drawing.Point(143, 256)
        Me.Label202.Name = "Label202"
        Me.Label202.Size = New System.Drawing.Size(322, 14)
        Me.Label202.TabIndex = 303
        Me.Label202.Text = "Step 5: Type in your WiFi password / Network Key"
        '
        'Label201
        '
        Me.Label201.AutoSize = True
        Me.Label201.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label201.ForeColor = System.Drawing.Color.Black
        Me.Label201.Location = New System.Drawing.Point(143, 225)
        Me.Label201.Name = "Label201"
        Me.Label201.Size = New System.Drawing.Size(141, 14)
        Me.Label201.TabIndex = 293
        Me.Label201.Text = "Step 4: Click Connect"
        '
        'Label200
        '
        Me.Label200.AutoSize = True
        Me.Label200.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label200.ForeColor = System.Drawing.Color.Black
        Me.Label200.Location = New System.Drawing.Point(143, 194)
        Me.Label200.Name = "Label200"
        Me.Label200.Size = New System.Drawing.Size(228, 14)
        Me.Label200.TabIndex = 292
        Me.Label200.Text = "Step 3: Click Connect automatically"
        '
        'Label197
        '
        Me.Label197.AutoSize = True
        Me.Label197.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label197.ForeColor = System.Drawing.Color.Black
        Me.Label197.Location = New System.Drawing.Point(143, 163)
        Me.Label197.Name = "Label197"
        Me.Label197.Size = New System.Drawing.Size(186, 14)
        Me.Label197.TabIndex = 291
        Me.Label197.Text = "Step 2: Click your WiFi name"
        '
        'Label191
        '
        Me.Label191.AutoSize = True
        Me.Label191.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label191.ForeColor = System.Drawing.Color.Black
        Me.Label191.Location = New System.Drawing.Point(143, 132)
        Me.Label191.Name = "Label191"
        Me.Label191.Size = New System.Drawing.Size(209, 14)
        Me.Label191.TabIndex = 290
        Me.Label191.Text = "Step 1: Open Windows WiFi List"
        '
        'Button52
        '
        Me.Button52.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button52.ForeColor = System.Drawing.Color.Black
        Me.Button52.Location = New System.Drawing.Point(379, 122)
        Me.Button52.Name = "Button52"
        Me.Button52.Size = New System.Drawing.Size(129, 35)
        Me.Button52.TabIndex = 289
        Me.Button52.Text = "Open WiFi List"
        Me.Button52.UseVisualStyleBackColor = True
        '
        'Label196
        '
        Me.Label196.AutoSize = True
        Me.Label196.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label196.ForeColor = System.Drawing.Color.Black
        Me.Label196.Location = New System.Drawing.Point(199, 68)
        Me.Label196.Name = "Label196"
        Me.Label196.Size = New System.Drawing.Size(252, 14)
        Me.Label196.TabIndex = 279
        Me.Label196.Text = "How to conect your device to your WiFi"
        '
        'Label198
        '
        Me.Label198.AutoSize = True
        Me.Label198.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label198.ForeColor = System.Drawing.Color.Black
        Me.Label198.Location = New System.Drawing.Point(281, 21)
        Me.Label198.Name = "Label198"
        Me.Label198.Size = New System.Drawing.Size(88, 18)
        Me.Label198.TabIndex = 276
        Me.Label198.Text = "WiFi Help"
        '
        'Timer9
        '
        Me.Timer9.Interval = 3000
        '
        'Timer10
        '
        Me.Timer10.Interval = 3000
        '
        'Timer12
        '
        Me.Timer12.Enabled = True
        Me.Timer12.Interval = 1000
        '
        'Timer13
        '
        Me.Timer13.Interval = 1000
        '
        'Timer14
        '
        Me.Timer14.Interval = 1000
        '
        'Timer15
        '
        Me.Timer15.Interval = 1000
        '
        'Timer16
        '
        Me.Timer16.Interval = 1000
        '
        'Timer17
        '
        Me.Timer17.Interval = 1000
        '
        'Panel21
        '
        Me.Panel21.BackColor = System.Drawing.Color.White
        Me.Panel21.Controls.Add(Me.FlowLayoutPanel4)
        Me.Panel21.Controls.Add(Me.Panel53)
        Me.Panel21.Controls.Add(Me.FlowLayoutPanel3)
        Me.Panel21.Controls.Add(Me.Button157)
        Me.Panel21.Controls.Add(Me.Button148)
        Me.Panel21.Controls.Add(Me.Button91)
        Me.Panel21.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel21.Controls.Add(Me.Button90)
        Me.Panel21.Controls.Add(Me.Button40)
        Me.Panel21.Controls.Add(Me.Label207)
        Me.Panel21.Location = New System.Drawing.Point(1908, 390)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(79, 22)
        Me.Panel21.TabIndex = 0
        Me.Panel21.Visible = False
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel4.Controls.Add(Me.Button173)
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(583, 1)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(47, 45)
        Me.FlowLayoutPanel4.TabIndex = 416
        '
        'Button173
        '
        Me.Button173.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button173.ForeColor = System.Drawing.Color.Black
        Me.Button173.Image = My.Resources.Resources.BitLocker
        Me.Button173.Location = New System.Drawing.Point(3, 3)
        Me.Button173.Name = "Button173"
        Me.Button173.Size = New System.Drawing.Size(40, 40)
        Me.Button173.TabIndex = 219
        Me.ToolTip1.SetToolTip(Me.Button173, "Open BitLocker Settings")
        Me.Button173.UseVisualStyleBackColor = True
        '
        'Panel53
        '
        Me.Panel53.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel53.Controls.Add(Me.Label91)
        Me.Panel53.Controls.Add(Me.Button179)
        Me.Panel53.Controls.Add(Me.Button178)
        Me.Panel53.Controls.Add(Me.Button177)
        Me.Panel53.Controls.Add(Me.Button176)
        Me.Panel53.Controls.Add(Me.Button175)
        Me.Panel53.Controls.Add(Me.Button174)
        Me.Panel53.Location = New System.Drawing.Point(362, 48)
        Me.Panel53.Name = "Panel53"
        Me.Panel53.Size = New System.Drawing.Size(263, 322)
        Me.Panel53.TabIndex = 415
        Me.Panel53.Visible = False
        '
        'Label91
        '
        Me.Label91.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.ForeColor = System.Drawing.Color.Black
        Me.Label91.Location = New System.Drawing.Point(65, 11)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(130, 18)
        Me.Label91.TabIndex = 210
        Me.Label91.Text = "BitLocker Settings"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button179
        '
        Me.Button179.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button179.ForeColor = System.Drawing.Color.Black
        Me.Button179.Location = New System.Drawing.Point(9, 223)
        Me.Button179.Name = "Button179"
        Me.Button179.Size = New System.Drawing.Size(245, 35)
        Me.Button179.TabIndex = 208
        Me.Button179.Text = "Enable Bitlocker"
        Me.Button179.UseVisualStyleBackColor = True
        '
        'Button178
        '
        Me.Button178.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button178.ForeColor = System.Drawing.Color.Black
        Me.Button178.Location = New System.Drawing.Point(9, 182)
        Me.Button178.Name = "Button178"
        Me.Button178.Size = New System.Drawing.Size(245, 35)
        Me.Button178.TabIndex = 207
        Me.Button178.Text = "Suspend Bitlocker"
        Me.Button178.UseVisualStyleBackColor = True
        '
        'Button177
        '
        Me.Button177.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button177.ForeColor = System.Drawing.Color.Black
        Me.Button177.Location = New System.Drawing.Point(8, 274)
        Me.Button177.Name = "Button177"
        Me.Button177.Size = New System.Drawing.Size(246, 35)
        Me.Button177.TabIndex = 209
        Me.Button177.Text = "Open BitLocker Settings"
        Me.Button177.UseVisualStyleBackColor = True
        '
        'Button176
        '
        Me.Button176.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button176.ForeColor = System.Drawing.Color.Black
        Me.Button176.Location = New System.Drawing.Point(9, 131)
        Me.Button176.Name = "Button176"
        Me.Button176.Size = New System.Drawing.Size(245, 35)
        Me.Button176.TabIndex = 206
        Me.Button176.Text = "bootshutdowndisabled (No)"
        Me.ToolTip1.SetToolTip(Me.Button176, "Allows the system to shut down at the BitLocker password screen if no password is" &
        " entered.")
        Me.Button176.UseVisualStyleBackColor = True
        '
        'Button175
        '
        Me.Button175.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button175.ForeColor = System.Drawing.Color.Black
        Me.Button175.Location = New System.Drawing.Point(9, 90)
        Me.Button175.Name = "Button175"
        Me.Button175.Size = New System.Drawing.Size(245, 35)
        Me.Button175.TabIndex = 205
        Me.Button175.Text = "bootshutdowndisabled (Yes)"
        Me.ToolTip1.SetToolTip(Me.Button175, "Stops the system from shutting down at the BitLocker password screen if no passwo" &
        "rd is entered.")
        Me.Button175.UseVisualStyleBackColor = True
        '
        'Button174
        '
        Me.Button174.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button174.ForeColor = System.Drawing.Color.Black
        Me.Button174.Location = New System.Drawing.Point(8, 39)
        Me.Button174.Name = "Button174"
        Me.Button174.Size = New System.Drawing.Size(246, 35)
        Me.Button174.TabIndex = 204
        Me.Button174.Text = "Boot Config Data Store"
        Me.Button174.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel3.Controls.Add(Me.Button166)
        Me.FlowLayoutPanel3.Controls.Add(Me.Button167)
        Me.FlowLayoutPanel3.Controls.Add(Me.Button171)
        Me.FlowLayoutPanel3.Controls.Add(Me.Button172)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(7, 1)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(186, 45)
        Me.FlowLayoutPanel3.TabIndex = 219
        Me.FlowLayoutPanel3.Visible = False
        '
        'Button166
        '
        Me.Button166.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button166.ForeColor = System.Drawing.Color.Black
        Me.Button166.Image = My.Resources.Resources.Lenovo
        Me.Button166.Location = New System.Drawing.Point(3, 3)
        Me.Button166.Name = "Button166"
        Me.Button166.Size = New System.Drawing.Size(40, 40)
        Me.Button166.TabIndex = 215
        Me.ToolTip1.SetToolTip(Me.Button166, "Open Lenovo Vantage")
        Me.Button166.UseVisualStyleBackColor = True
        '
        'Button167
        '
        Me.Button167.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button167.ForeColor = System.Drawing.Color.Black
        Me.Button167.Image = My.Resources.Resources.HP11
        Me.Button167.Location = New System.Drawing.Point(49, 3)
        Me.Button167.Name = "Button167"
        Me.Button167.Size = New System.Drawing.Size(40, 40)
        Me.Button167.TabIndex = 216
        Me.ToolTip1.SetToolTip(Me.Button167, "Open HP Support Assistant")
        Me.Button167.UseVisualStyleBackColor = True
        '
        'Button171
        '
        Me.Button171.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button171.ForeColor = System.Drawing.Color.Black
        Me.Button171.Image = My.Resources.Resources.DELL
        Me.Button171.Location = New System.Drawing.Point(95, 3)
        Me.Button171.Name = "Button171"
        Me.Button171.Size = New System.Drawing.Size(40, 40)
        Me.Button171.TabIndex = 217
        Me.ToolTip1.SetToolTip(Me.Button171, "Open Dell SupportAssist")
        Me.Button171.UseVisualStyleBackColor = True
        '
        'Button172
        '
        Me.Button172.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button172.ForeColor = System.Drawing.Color.Black
        Me.Button172.Image = My.Resources.Resources.Asus
        Me.Button172.Location = New System.Drawing.Point(141, 3)
        Me.Button172.Name = "Button172"
        Me.Button172.Size = New System.Drawing.Size(40, 40)
        Me.Button172.TabIndex = 218
        Me.ToolTip1.SetToolTip(Me.Button172, "Open MyAsus")
        Me.Button172.UseVisualStyleBackColor = True
        '
        'Button157
        '
        Me.Button157.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button157.ForeColor = System.Drawing.Color.Black
        Me.Button157.Location = New System.Drawing.Point(370, 498)
        Me.Button157.Name = "Button157"
        Me.Button157.Size = New System.Drawing.Size(123, 35)
        Me.Button157.TabIndex = 213
        Me.Button157.Text = "System Restore"
        Me.Button157.UseVisualStyleBackColor = True
        '
        'Button148
        '
        Me.Button148.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button148.ForeColor = System.Drawing.Color.Black
        Me.Button148.Location = New System.Drawing.Point(256, 498)
        Me.Button148.Name = "Button148"
        Me.Button148.Size = New System.Drawing.Size(108, 35)
        Me.Button148.TabIndex = 212
        Me.Button148.Text = "WinGet"
        Me.ToolTip1.SetToolTip(Me.Button148, "Left click open WinGet | Right click Run WinGet")
        Me.Button148.UseVisualStyleBackColor = True
        '
        'Button91
        '
        Me.Button91.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button91.ForeColor = System.Drawing.Color.Black
        Me.Button91.Location = New System.Drawing.Point(499, 498)
        Me.Button91.Name = "Button91"
        Me.Button91.Size = New System.Drawing.Size(123, 35)
        Me.Button91.TabIndex = 214
        Me.Button91.Text = "Calsarex Tools"
        Me.Button91.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel33)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel34)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel35)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel36)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel37)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel30)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(7, 49)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(623, 423)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'Panel33
        '
        Me.Panel33.BackColor = System.Drawing.SystemColors.Control
        Me.Panel33.Controls.Add(Me.Button43)
        Me.Panel33.Controls.Add(Me.Label210)
        Me.Panel33.Controls.Add(Me.Label216)
        Me.Panel33.Location = New System.Drawing.Point(3, 3)
        Me.Panel33.Name = "Panel33"
        Me.Panel33.Size = New System.Drawing.Size(615, 51)
        Me.Panel33.TabIndex = 0
        '
        'Button43
        '
        Me.Button43.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button43.ForeColor = System.Drawing.Color.Black
        Me.Button43.Location = New System.Drawing.Point(12, 8)
        Me.Button43.Name = "Button43"
        Me.Button43.Size = New System.Drawing.Size(146, 35)
        Me.Button43.TabIndex = 203
        Me.Button43.Text = "Run"
        Me.Button43.UseVisualStyleBackColor = True
        '
        'Label210
        '
        Me.Label210.BackColor = System.Drawing.SystemColors.Control
        Me.Label210.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label210.ForeColor = System.Drawing.Color.Black
        Me.Label210.Location = New System.Drawing.Point(215, 15)
        Me.Label210.Name = "Label210"
        Me.Label210.Size = New System.Drawing.Size(167, 21)
        Me.Label210.TabIndex = 207
        Me.Label210.Text = "Microsoft Update"
        Me.Label210.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label216
        '
        Me.Label216.BackColor = System.Drawing.SystemColors.Control
        Me.Label216.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label216.ForeColor = System.Drawing.Color.Black
        Me.Label216.Location = New System.Drawing.Point(403, 15)
        Me.Label216.Name = "Label216"
        Me.Label216.Size = New System.Drawing.Size(192, 21)
        Me.Label216.TabIndex = 214
        Me.Label216.Text = "Last Run: Never"
        Me.Label216.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel34
        '
        Me.Panel34.BackColor = System.Drawing.SystemColors.Control
        Me.Panel34.Controls.Add(Me.Label206)
        Me.Panel34.Controls.Add(Me.Button59)
        Me.Panel34.Controls.Add(Me.Label211)
        Me.Panel34.Controls.Add(Me.Label217)
        Me.Panel34.Location = New System.Drawing.Point(3, 60)
        Me.Panel34.Name = "Panel34"
        Me.Panel34.Size = New System.Drawing.Size(615, 51)
        Me.Panel34.TabIndex = 1
        '
        'Label206
        '
        Me.Label206.BackColor = System.Drawing.SystemColors.Control
        Me.Label206.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label206.ForeColor = System.Drawing.Color.Black
        Me.Label206.Location = New System.Drawing.Point(215, 26)
        Me.Label206.Name = "Label206"
        Me.Label206.Size = New System.Drawing.Size(167, 21)
        Me.Label206.TabIndex = 209
        Me.Label206.Text = "(Checking)"
        Me.Label206.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button59
        '
        Me.Button59.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button59.ForeColor = System.Drawing.Color.Black
        Me.Button59.Location = New System.Drawing.Point(12, 8)
        Me.Button59.Name = "Button59"
        Me.Button59.Size = New System.Drawing.Size(146, 35)
        Me.Button59.TabIndex = 204
        Me.Button59.Text = "Run"
        Me.ToolTip1.SetToolTip(Me.Button59, "Left click open Software Upgrades | Right click open Software Downloads")
        Me.Button59.UseVisualStyleBackColor = True
        '
        'Label211
        '
        Me.Label211.BackColor = System.Drawing.SystemColors.Control
        Me.Label211.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label211.ForeColor = System.Drawing.Color.Black
        Me.Label211.Location = New System.Drawing.Point(214, 5)
        Me.Label211.Name = "Label211"
        Me.Label211.Size = New System.Drawing.Size(167, 21)
        Me.Label211.TabIndex = 208
        Me.Label211.Text = "Software Upgrades"
        Me.Label211.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label217
        '
        Me.Label217.BackColor = System.Drawing.SystemColors.Control
        Me.Label217.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label217.ForeColor = System.Drawing.Color.Black
        Me.Label217.Location = New System.Drawing.Point(403, 15)
        Me.Label217.Name = "Label217"
        Me.Label217.Size = New System.Drawing.Size(192, 21)
        Me.Label217.TabIndex = 215
        Me.Label217.Text = "Last Run: Never"
        Me.Label217.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel35
        '
        Me.Panel35.BackColor = System.Drawing.SystemColors.Control
        Me.Panel35.Controls.Add(Me.Button60)
        Me.Panel35.Controls.Add(Me.Label212)
        Me.Panel35.Controls.Add(Me.Label218)
        Me.Panel35.Controls.Add(Me.Button64)
        Me.Panel35.Location = New System.Drawing.Point(3, 117)
        Me.Panel35.Name = "Panel35"
        Me.Panel35.Size = New System.Drawing.Size(615, 90)
        Me.Panel35.TabIndex = 2
        '
        'Button60
        '
        Me.Button60.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button60.ForeColor = System.Drawing.Color.Black
        Me.Button60.Location = New System.Drawing.Point(12, 7)
        Me.Button60.Name = "Button60"
        Me.Button60.Size = New System.Drawing.Size(146, 35)
        Me.Button60.TabIndex = 205
        Me.Button60.Text = "Run"
        Me.Button60.UseVisualStyleBackColor = True
        '
        'Label212
        '
        Me.Label212.BackColor = System.Drawing.SystemColors.Control
        Me.Label212.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label212.ForeColor = System.Drawing.Color.Black
        Me.Label212.Location = New System.Drawing.Point(215, 15)
        Me.Label212.Name = "Label212"
        Me.Label212.Size = New System.Drawing.Size(167, 21)
        Me.Label212.TabIndex = 209
        Me.Label212.Text = "Disk Cleanup"
        Me.Label212.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label218
        '
        Me.Label218.BackColor = System.Drawing.SystemColors.Control
        Me.Label218.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label218.ForeColor = System.Drawing.Color.Black
        Me.Label218.Location = New System.Drawing.Point(403, 15)
        Me.Label218.Name = "Label218"
        Me.Label218.Size = New System.Drawing.Size(192, 21)
        Me.Label218.TabIndex = 216
        Me.Label218.Text = "Last Run: Never"
        Me.Label218.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button64
        '
        Me.Button64.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button64.ForeColor = System.Drawing.Color.Black
        Me.Button64.Location = New System.Drawing.Point(12, 48)
        Me.Button64.Name = "Button64"
        Me.Button64.Size = New System.Drawing.Size(146, 35)
        Me.Button64.TabIndex = 206
        Me.Button64.Text = "Run CCleaner"
        Me.Button64.UseVisualStyleBackColor = True
        Me.Button64.Visible = False
        '
        'Panel36
        '
        Me.Panel36.BackColor = System.Drawing.SystemColors.Control
        Me.Panel36.Controls.Add(Me.Button114)
        Me.Panel36.Controls.Add(Me.Button61)
        Me.Panel36.Controls.Add(Me.Label213)
        Me.Panel36.Controls.Add(Me.Label219)
        Me.Panel36.Location = New System.Drawing.Point(3, 213)
        Me.Panel36.Name = "Panel36"
        Me.Panel36.Size = New System.Drawing.Size(615, 90)
        Me.Panel36.TabIndex = 3
        '
        'Button114
        '
        Me.Button114.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button114.ForeColor = System.Drawing.Color.Black
        Me.Button114.Location = New System.Drawing.Point(12, 48)
        Me.Button114.Name = "Button114"
        Me.Button114.Size = New System.Drawing.Size(146, 35)
        Me.Button114.TabIndex = 208
        Me.Button114.Text = "Run MS Defrag"
    End Sub
End Class
