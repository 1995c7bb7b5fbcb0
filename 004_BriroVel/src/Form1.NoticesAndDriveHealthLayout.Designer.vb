Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button165.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button165.ForeColor = System.Drawing.Color.Black
        Me.Button165.Location = New System.Drawing.Point(311, 498)
        Me.Button165.Name = "Button165"
        Me.Button165.Size = New System.Drawing.Size(142, 35)
        Me.Button165.TabIndex = 407
        Me.Button165.TabStop = False
        Me.Button165.Text = "Drive Cleaner"
        ToolTip1.SetToolTip(Me.Button165, "Securely erase the contents or free space on a drive.")
        Me.Button165.UseVisualStyleBackColor = True
        Me.Label405.BackColor = System.Drawing.Color.Purple
        Me.Label405.Location = New System.Drawing.Point(0, 0)
        Me.Label405.Name = "Label405"
        Me.Label405.Size = New System.Drawing.Size(42, 52)
        Me.Label405.TabIndex = 413
        ToolTip1.SetToolTip(Me.Label405, "Drive is Encrypted")
        Me.Label405.Visible = False
        Me.Label404.BackColor = System.Drawing.Color.Purple
        Me.Label404.Location = New System.Drawing.Point(0, 0)
        Me.Label404.Name = "Label404"
        Me.Label404.Size = New System.Drawing.Size(42, 52)
        Me.Label404.TabIndex = 413
        ToolTip1.SetToolTip(Me.Label404, "Drive is Encrypted")
        Me.Label404.Visible = False
        Me.Label403.BackColor = System.Drawing.Color.Purple
        Me.Label403.Location = New System.Drawing.Point(0, 0)
        Me.Label403.Name = "Label403"
        Me.Label403.Size = New System.Drawing.Size(42, 52)
        Me.Label403.TabIndex = 413
        ToolTip1.SetToolTip(Me.Label403, "Drive is Encrypted")
        Me.Label403.Visible = False
        Me.Label402.BackColor = System.Drawing.Color.Purple
        Me.Label402.Location = New System.Drawing.Point(0, 0)
        Me.Label402.Name = "Label402"
        Me.Label402.Size = New System.Drawing.Size(42, 52)
        Me.Label402.TabIndex = 413
        ToolTip1.SetToolTip(Me.Label402, "Drive is Encrypted")
        Me.Label402.Visible = False
        Me.Label401.BackColor = System.Drawing.Color.Purple
        Me.Label401.Location = New System.Drawing.Point(0, 0)
        Me.Label401.Name = "Label401"
        Me.Label401.Size = New System.Drawing.Size(42, 52)
        Me.Label401.TabIndex = 412
        ToolTip1.SetToolTip(Me.Label401, "Drive is Encrypted")
        Me.Label401.Visible = False
        Me.Label400.BackColor = System.Drawing.Color.Purple
        Me.Label400.Location = New System.Drawing.Point(0, 0)
        Me.Label400.Name = "Label400"
        Me.Label400.Size = New System.Drawing.Size(42, 52)
        Me.Label400.TabIndex = 411
        ToolTip1.SetToolTip(Me.Label400, "Drive is Encrypted")
        Me.Label400.Visible = False
        Me.Button121.ForeColor = System.Drawing.Color.Black
        Me.Button121.Location = New System.Drawing.Point(67, 315)
        Me.Button121.Name = "Button121"
        Me.Button121.Size = New System.Drawing.Size(222, 33)
        Me.Button121.TabIndex = 350
        Me.Button121.Text = "Restore Power Plans"
        Me.Button121.UseVisualStyleBackColor = True
        Me.Button120.ForeColor = System.Drawing.Color.Black
        Me.Button120.Location = New System.Drawing.Point(415, 194)
        Me.Button120.Name = "Button120"
        Me.Button120.Size = New System.Drawing.Size(151, 33)
        Me.Button120.TabIndex = 351
        Me.Button120.Text = "Install"
        Me.Button120.UseVisualStyleBackColor = True
        Me.Button86.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button86.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button86.ForeColor = System.Drawing.Color.Black
        Me.Button86.Location = New System.Drawing.Point(940, 703)
        Me.Button86.Name = "Button86"
        Me.Button86.Size = New System.Drawing.Size(159, 27)
        Me.Button86.TabIndex = 331
        Me.Button86.TabStop = False
        Me.Button86.Text = "&P Reset"
        Me.Button86.UseVisualStyleBackColor = False
        Me.Button87.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button87.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button87.ForeColor = System.Drawing.Color.Black
        Me.Button87.Location = New System.Drawing.Point(940, 668)
        Me.Button87.Name = "Button87"
        Me.Button87.Size = New System.Drawing.Size(159, 27)
        Me.Button87.TabIndex = 332
        Me.Button87.TabStop = False
        Me.Button87.Text = "Erase After Upgrade"
        Me.Button87.UseVisualStyleBackColor = False
        Me.Timer31.Interval = 1000
        Me.Timer32.Enabled = True
        Me.Timer32.Interval = 1000
        Me.Timer33.Enabled = True
        Me.Timer33.Interval = 1000
        Me.TextBox53.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox53.Location = New System.Drawing.Point(1104, 521)
        Me.TextBox53.Name = "TextBox53"
        Me.TextBox53.Size = New System.Drawing.Size(168, 21)
        Me.TextBox53.TabIndex = 334
        Me.TextBox53.TabStop = False
        Me.Label173.BackColor = System.Drawing.Color.Silver
        Me.Label173.ForeColor = System.Drawing.Color.Black
        Me.Label173.Location = New System.Drawing.Point(913, 580)
        Me.Label173.Name = "Label173"
        Me.Label173.Size = New System.Drawing.Size(185, 21)
        Me.Label173.TabIndex = 333
        Me.Label173.Text = "Server Check:"
        Me.Label173.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Panel29.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Panel29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel29.Controls.Add(Me.Label325)
        Me.Panel29.Controls.Add(Me.Button88)
        Me.Panel29.Controls.Add(Me.Button89)
        Me.Panel29.Controls.Add(Me.Label267)
        Me.Panel29.Location = New System.Drawing.Point(13, 1060)
        Me.Panel29.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel29.Name = "Panel29"
        Me.Panel29.Size = New System.Drawing.Size(282, 162)
        Me.Panel29.TabIndex = 335
        Me.Panel29.Visible = False
        Me.Label325.AutoSize = True
        Me.Label325.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label325.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label325.ForeColor = System.Drawing.Color.Black
        Me.Label325.Location = New System.Drawing.Point(263, 4)
        Me.Label325.Name = "Label325"
        Me.Label325.Size = New System.Drawing.Size(16, 16)
        Me.Label325.TabIndex = 338
        Me.Label325.Text = "X"
        Me.Button88.ForeColor = System.Drawing.Color.Black
        Me.Button88.Location = New System.Drawing.Point(143, 100)
        Me.Button88.Name = "Button88"
        Me.Button88.Size = New System.Drawing.Size(105, 33)
        Me.Button88.TabIndex = 330
        Me.Button88.Text = "No"
        Me.Button88.UseVisualStyleBackColor = True
        Me.Button89.ForeColor = System.Drawing.Color.Black
        Me.Button89.Location = New System.Drawing.Point(32, 100)
        Me.Button89.Name = "Button89"
        Me.Button89.Size = New System.Drawing.Size(105, 33)
        Me.Button89.TabIndex = 329
        Me.Button89.Text = "Yes"
        Me.Button89.UseVisualStyleBackColor = True
        Me.Label267.ForeColor = System.Drawing.Color.Black
        Me.Label267.Location = New System.Drawing.Point(40, 25)
        Me.Label267.Name = "Label267"
        Me.Label267.Size = New System.Drawing.Size(206, 57)
        Me.Label267.TabIndex = 0
        Me.Label267.Text = "You have made changes to your warranty date without saving. Would you like to save" & " the new date?"
        Me.Timer34.Enabled = True
        Me.Timer34.Interval = 1000
        Me.Label274.BackColor = System.Drawing.Color.Silver
        Me.Label274.ForeColor = System.Drawing.Color.Black
        Me.Label274.Location = New System.Drawing.Point(1309, 551)
        Me.Label274.Name = "Label274"
        Me.Label274.Size = New System.Drawing.Size(166, 20)
        Me.Label274.TabIndex = 337
        Me.Label274.Text = "Open Software Upgrades"
        Me.Label274.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label275.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label275.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label275.ForeColor = System.Drawing.Color.Black
        Me.Label275.Location = New System.Drawing.Point(1478, 551)
        Me.Label275.Name = "Label275"
        Me.Label275.Size = New System.Drawing.Size(158, 21)
        Me.Label275.TabIndex = 336
        Me.Label276.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label276.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label276.ForeColor = System.Drawing.Color.Black
        Me.Label276.Location = New System.Drawing.Point(1478, 579)
        Me.Label276.Name = "Label276"
        Me.Label276.Size = New System.Drawing.Size(158, 21)
        Me.Label276.TabIndex = 338
        Me.Label277.BackColor = System.Drawing.Color.Silver
        Me.Label277.ForeColor = System.Drawing.Color.Black
        Me.Label277.Location = New System.Drawing.Point(1309, 579)
        Me.Label277.Name = "Label277"
        Me.Label277.Size = New System.Drawing.Size(166, 20)
        Me.Label277.TabIndex = 339
        Me.Label277.Text = "Hover Software Upgrades"
        Me.Label277.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label278.BackColor = System.Drawing.Color.Silver
        Me.Label278.ForeColor = System.Drawing.Color.Black
        Me.Label278.Location = New System.Drawing.Point(1309, 607)
        Me.Label278.Name = "Label278"
        Me.Label278.Size = New System.Drawing.Size(166, 20)
        Me.Label278.TabIndex = 341
        Me.Label278.Text = "Server or Client"
        Me.Label278.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label279.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label279.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label279.ForeColor = System.Drawing.Color.Black
        Me.Label279.Location = New System.Drawing.Point(1478, 607)
        Me.Label279.Name = "Label279"
        Me.Label279.Size = New System.Drawing.Size(158, 21)
        Me.Label279.TabIndex = 340
        Me.Panel32.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel32.Controls.Add(Me.Label282)
        Me.Panel32.Controls.Add(Me.Label285)
        Me.Panel32.Controls.Add(Me.Button113)
        Me.Panel32.Controls.Add(Me.ProgressBar9)
        Me.Panel32.Location = New System.Drawing.Point(1659, 803)
        Me.Panel32.Name = "Panel32"
        Me.Panel32.Size = New System.Drawing.Size(79, 22)
        Me.Panel32.TabIndex = 342
        Me.Panel32.Visible = False
        Me.Label282.AutoSize = True
        Me.Label282.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label282.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label282.ForeColor = System.Drawing.Color.Black
        Me.Label282.Location = New System.Drawing.Point(599, 25)
        Me.Label282.Name = "Label282"
        Me.Label282.Size = New System.Drawing.Size(16, 16)
        Me.Label282.TabIndex = 332
        Me.Label282.Text = "X"
        Me.Label285.AutoSize = True
        Me.Label285.ForeColor = System.Drawing.Color.Black
        Me.Label285.Location = New System.Drawing.Point(216, 34)
        Me.Label285.Name = "Label285"
        Me.Label285.Size = New System.Drawing.Size(167, 13)
        Me.Label285.TabIndex = 335
        Me.Label285.Text = "Opening Software Upgrades"
        Me.Button113.ForeColor = System.Drawing.Color.Black
        Me.Button113.Location = New System.Drawing.Point(13, 24)
        Me.Button113.Name = "Button113"
        Me.Button113.Size = New System.Drawing.Size(196, 35)
        Me.Button113.TabIndex = 283
        Me.Button113.Text = "Download Update Database"
        Me.Button113.UseVisualStyleBackColor = True
        Me.Button113.Visible = False
        Me.ProgressBar9.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.ProgressBar9.Location = New System.Drawing.Point(215, 49)
        Me.ProgressBar9.Name = "ProgressBar9"
        Me.ProgressBar9.Size = New System.Drawing.Size(168, 10)
        Me.ProgressBar9.TabIndex = 333
        Me.Timer35.Interval = 1000
        Me.Timer36.Interval = 1000
        Me.Label284.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label284.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label284.ForeColor = System.Drawing.Color.Black
        Me.Label284.Location = New System.Drawing.Point(1642, 551)
        Me.Label284.Name = "Label284"
        Me.Label284.Size = New System.Drawing.Size(37, 21)
        Me.Label284.TabIndex = 343
        Me.Label284.Text = "1"
        Me.Timer37.Interval = 1000
        Me.Timer38.Interval = 1000
        Me.Timer39.Interval = 1000
        Me.Timer40.Interval = 1000
        Me.Timer41.Enabled = True
        Me.Timer41.Interval = 1000
        Me.TextBox54.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox54.Location = New System.Drawing.Point(1479, 238)
        Me.TextBox54.Name = "TextBox54"
        Me.TextBox54.Size = New System.Drawing.Size(158, 21)
        Me.TextBox54.TabIndex = 345
        Me.TextBox54.TabStop = False
        Me.Label205.BackColor = System.Drawing.Color.Silver
        Me.Label205.ForeColor = System.Drawing.Color.Black
        Me.Label205.Location = New System.Drawing.Point(1340, 238)
        Me.Label205.Name = "Label205"
        Me.Label205.Size = New System.Drawing.Size(135, 20)
        Me.Label205.TabIndex = 344
        Me.Label205.Text = "Build Check:"
        Me.Label205.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label78.BackColor = System.Drawing.Color.Silver
        Me.Label78.ForeColor = System.Drawing.Color.Black
        Me.Label78.Location = New System.Drawing.Point(913, 609)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(185, 21)
        Me.Label78.TabIndex = 346
        Me.Label78.Text = "Dark Mode:"
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label80.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label80.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.ForeColor = System.Drawing.Color.Black
        Me.Label80.Location = New System.Drawing.Point(16, 660)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(135, 284)
        Me.Label80.TabIndex = 348
        Me.Label80.Text = "BriroVel is detecting your device information..."
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Timer42.Interval = 1000
        Me.Label81.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label81.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label81.ForeColor = System.Drawing.Color.Black
        Me.Label81.Location = New System.Drawing.Point(1480, 708)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(158, 21)
        Me.Label81.TabIndex = 349
        Me.Label81.Text = "Date"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label82.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label82.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label82.ForeColor = System.Drawing.Color.Black
        Me.Label82.Location = New System.Drawing.Point(1480, 737)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(158, 21)
        Me.Label82.TabIndex = 350
        Me.Label82.Text = "Warranty Date"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Timer43.Enabled = True
        Me.Timer43.Interval = 1000
        Me.TextBox55.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox55.Location = New System.Drawing.Point(1479, 55)
        Me.TextBox55.Name = "TextBox55"
        Me.TextBox55.Size = New System.Drawing.Size(158, 21)
        Me.TextBox55.TabIndex = 353
        Me.TextBox55.TabStop = False
        Me.Label208.BackColor = System.Drawing.Color.Silver
        Me.Label208.ForeColor = System.Drawing.Color.Black
        Me.Label208.Location = New System.Drawing.Point(1338, 55)
        Me.Label208.Name = "Label208"
        Me.Label208.Size = New System.Drawing.Size(135, 20)
        Me.Label208.TabIndex = 354
        Me.Label208.Text = "IXRORIOLog.ini:"
        Me.Label208.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Timer44.Enabled = True
        Me.Timer45.Interval = 1000
        Me.Timer46.Interval = 1000
        Me.Timer47.Interval = 1000
        Me.Timer48.Interval = 1000
        Me.Panel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Controls.Add(Me.Label302)
        Me.Panel9.Controls.Add(Me.Button126)
        Me.Panel9.Controls.Add(Me.Label294)
        Me.Panel9.Controls.Add(Me.Label293)
        Me.Panel9.Controls.Add(Me.Label292)
        Me.Panel9.Controls.Add(Me.Label291)
        Me.Panel9.Controls.Add(Me.Label290)
        Me.Panel9.Controls.Add(Me.Button120)
        Me.Panel9.Controls.Add(Me.Button121)
        Me.Panel9.Location = New System.Drawing.Point(1829, 803)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(79, 22)
        Me.Panel9.TabIndex = 351
        Me.Panel9.Visible = False
        Me.Label302.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Label302.Location = New System.Drawing.Point(369, 270)
        Me.Label302.Name = "Label302"
        Me.Label302.Size = New System.Drawing.Size(250, 1)
        Me.Label302.TabIndex = 358
        Me.Button126.ForeColor = System.Drawing.Color.Black
        Me.Button126.Location = New System.Drawing.Point(415, 315)
        Me.Button126.Name = "Button126"
        Me.Button126.Size = New System.Drawing.Size(151, 33)
        Me.Button126.TabIndex = 357
        Me.Button126.Text = "Open Power Options"
        Me.Button126.UseVisualStyleBackColor = True
        Me.Label294.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Label294.Location = New System.Drawing.Point(341, 139)
        Me.Label294.Name = "Label294"
        Me.Label294.Size = New System.Drawing.Size(1, 250)
        Me.Label294.TabIndex = 356
        Me.Label293.ForeColor = System.Drawing.Color.Black
        Me.Label293.Location = New System.Drawing.Point(375, 139)
        Me.Label293.Name = "Label293"
        Me.Label293.Size = New System.Drawing.Size(240, 34)
        Me.Label293.TabIndex = 355
        Me.Label293.Text = "This command will add the Ultimate Performance power plan to your device."
        Me.Label292.ForeColor = System.Drawing.Color.Black
        Me.Label292.Location = New System.Drawing.Point(35, 139)
        Me.Label292.Name = "Label292"
        Me.Label292.Size = New System.Drawing.Size(284, 149)
        Me.Label292.TabIndex = 354
        Me.Label292.Text = resources.GetString("Label292.Text")
        Me.Label291.AutoSize = True
        Me.Label291.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label291.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label291.ForeColor = System.Drawing.Color.Black
        Me.Label291.Location = New System.Drawing.Point(604, 35)
        Me.Label291.Name = "Label291"
        Me.Label291.Size = New System.Drawing.Size(16, 16)
        Me.Label291.TabIndex = 353
        Me.Label291.Text = "X"
        Me.Label290.AutoSize = True
        Me.Label290.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label290.ForeColor = System.Drawing.Color.Black
        Me.Label290.Location = New System.Drawing.Point(147, 65)
        Me.Label290.Name = "Label290"
        Me.Label290.Size = New System.Drawing.Size(356, 18)
        Me.Label290.TabIndex = 352
        Me.Label290.Text = "Windows® Power Plan Restore Options"
        Me.Panel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Controls.Add(Me.Button125)
        Me.Panel10.Controls.Add(Me.Label301)
        Me.Panel10.Controls.Add(Me.Button124)
        Me.Panel10.Controls.Add(Me.Label300)
        Me.Panel10.Controls.Add(Me.Button122)
        Me.Panel10.Controls.Add(Me.Label296)
        Me.Panel10.Controls.Add(Me.Label295)
        Me.Panel10.Controls.Add(Me.Label297)
        Me.Panel10.Controls.Add(Me.Label298)
        Me.Panel10.Controls.Add(Me.Label299)
        Me.Panel10.Controls.Add(Me.Button123)
        Me.Panel10.Location = New System.Drawing.Point(1744, 803)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(79, 22)
        Me.Panel10.TabIndex = 355
        Me.Panel10.Visible = False
        Me.Button125.ForeColor = System.Drawing.Color.Black
        Me.Button125.Location = New System.Drawing.Point(402, 138)
        Me.Button125.Name = "Button125"
        Me.Button125.Size = New System.Drawing.Size(158, 35)
        Me.Button125.TabIndex = 362
        Me.Button125.Text = "Run"
        Me.Button125.UseVisualStyleBackColor = True
        Me.Label301.AutoSize = True
        Me.Label301.ForeColor = System.Drawing.Color.Black
        Me.Label301.Location = New System.Drawing.Point(417, 114)
        Me.Label301.Name = "Label301"
        Me.Label301.Size = New System.Drawing.Size(124, 13)
        Me.Label301.TabIndex = 361
        Me.Label301.Text = "Change Product Key"
        Me.Label301.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button124.ForeColor = System.Drawing.Color.Black
        Me.Button124.Location = New System.Drawing.Point(91, 343)
        Me.Button124.Name = "Button124"
        Me.Button124.Size = New System.Drawing.Size(158, 35)
        Me.Button124.TabIndex = 360
        Me.Button124.Text = "Run"
        Me.Button124.UseVisualStyleBackColor = True
        Me.Label300.AutoSize = True
        Me.Label300.ForeColor = System.Drawing.Color.Black
        Me.Label300.Location = New System.Drawing.Point(88, 317)
        Me.Label300.Name = "Label300"
        Me.Label300.Size = New System.Drawing.Size(175, 13)
        Me.Label300.TabIndex = 359
        Me.Label300.Text = "Reinstall System License files"
        Me.Label300.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button122.ForeColor = System.Drawing.Color.Black
        Me.Button122.Location = New System.Drawing.Point(91, 241)
        Me.Button122.Name = "Button122"
        Me.Button122.Size = New System.Drawing.Size(158, 35)
        Me.Button122.TabIndex = 358
        Me.Button122.Text = "Run"
        Me.Button122.UseVisualStyleBackColor = True
        Me.Label296.AutoSize = True
        Me.Label296.ForeColor = System.Drawing.Color.Black
        Me.Label296.Location = New System.Drawing.Point(74, 215)
        Me.Label296.Name = "Label296"
        Me.Label296.Size = New System.Drawing.Size(193, 13)
        Me.Label296.TabIndex = 357
        Me.Label296.Text = "Clear Product Key from Registry"
        Me.Label296.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label295.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Label295.Location = New System.Drawing.Point(325, 113)
        Me.Label295.Name = "Label295"
        Me.Label295.Size = New System.Drawing.Size(1, 280)
        Me.Label295.TabIndex = 356
        Me.Label297.AutoSize = True
        Me.Label297.ForeColor = System.Drawing.Color.Black
        Me.Label297.Location = New System.Drawing.Point(93, 113)
        Me.Label297.Name = "Label297"
        Me.Label297.Size = New System.Drawing.Size(155, 13)
        Me.Label297.TabIndex = 354
        Me.Label297.Text = "Uninstall Windows License"
        Me.Label297.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label298.AutoSize = True
        Me.Label298.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Label298.ForeColor = System.Drawing.Color.Black
        Me.Label298.Location = New System.Drawing.Point(604, 35)
        Me.Label298.Name = "Label298"
        Me.Label298.Size = New System.Drawing.Size(15, 13)
        Me.Label298.TabIndex = 353
        Me.Label298.Text = "X"
        Me.Label299.AutoSize = True
        Me.Label299.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label299.ForeColor = System.Drawing.Color.Black
        Me.Label299.Location = New System.Drawing.Point(192, 47)
        Me.Label299.Name = "Label299"
        Me.Label299.Size = New System.Drawing.Size(266, 18)
        Me.Label299.TabIndex = 352
        Me.Label299.Text = "Windows® Activation Options"
        Me.Button123.ForeColor = System.Drawing.Color.Black
        Me.Button123.Location = New System.Drawing.Point(91, 139)
        Me.Button123.Name = "Button123"
        Me.Button123.Size = New System.Drawing.Size(158, 35)
        Me.Button123.TabIndex = 350
        Me.Button123.Text = "Run"
        Me.Button123.UseVisualStyleBackColor = True
        Me.Timer49.Interval = 6000
        Me.Label303.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label303.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label303.ForeColor = System.Drawing.Color.Black
        Me.Label303.Location = New System.Drawing.Point(13, 625)
        Me.Label303.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Label303.Name = "Label303"
        Me.Label303.Size = New System.Drawing.Size(282, 78)
        Me.Label303.TabIndex = 356
        Me.Label303.Text = "Update Database Refreshed..."
        Me.Label303.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label303.Visible = False
        Me.Timer50.Interval = 5000
        Me.TextBox56.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox56.Location = New System.Drawing.Point(2002, 99)
        Me.TextBox56.Name = "TextBox56"
        Me.TextBox56.Size = New System.Drawing.Size(37, 21)
        Me.TextBox56.TabIndex = 357
        Me.TextBox56.TabStop = False
        Me.TextBox56.Text = " 0"
        Me.FlowLayoutPanel2.AutoScroll = True
        Me.FlowLayoutPanel2.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.FlowLayoutPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel38)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label372)
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel54)
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel27)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label103)
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel26)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label178)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label303)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label305)
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel28)
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel55)
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel29)
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel45)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label354)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label347)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label357)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(2192, 9)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 2000)
        Me.FlowLayoutPanel2.TabIndex = 358
        Me.FlowLayoutPanel2.Visible = False
        Me.Panel38.Controls.Add(Me.Label304)
        Me.Panel38.Controls.Add(Me.Button132)
        Me.Panel38.Location = New System.Drawing.Point(13, 5)
        Me.Panel38.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel38.Name = "Panel38"
        Me.Panel38.Size = New System.Drawing.Size(282, 46)
        Me.Panel38.TabIndex = 359
        Me.Label304.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label304.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label304.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label304.ForeColor = System.Drawing.Color.Black
        Me.Label304.Location = New System.Drawing.Point(2, 9)
        Me.Label304.Name = "Label304"
        Me.Label304.Size = New System.Drawing.Size(206, 28)
        Me.Label304.TabIndex = 357
        Me.Label304.Text = "Notifications"
        Me.Label304.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button132.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button132.Location = New System.Drawing.Point(215, 7)
        Me.Button132.Name = "Button132"
        Me.Button132.Size = New System.Drawing.Size(67, 32)
        Me.Button132.TabIndex = 358
        Me.Button132.Text = "Clear all"
        Me.Button132.UseVisualStyleBackColor = True
        Me.Label372.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label372.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label372.ForeColor = System.Drawing.Color.Black
        Me.Label372.Location = New System.Drawing.Point(13, 56)
        Me.Label372.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Label372.Name = "Label372"
        Me.Label372.Size = New System.Drawing.Size(282, 78)
        Me.Label372.TabIndex = 413
        Me.Label372.Text = "Lenovo® Vantage status"
        Me.Label372.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label372.Visible = False
        Me.Panel54.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Panel54.Controls.Add(Me.Button170)
        Me.Panel54.Controls.Add(Me.Label407)
        Me.Panel54.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel54.Location = New System.Drawing.Point(13, 139)
        Me.Panel54.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel54.Name = "Panel54"
        Me.Panel54.Size = New System.Drawing.Size(282, 113)
        Me.Panel54.TabIndex = 411
        Me.Panel54.Visible = False
        Me.Button170.ForeColor = System.Drawing.Color.Black
        Me.Button170.Location = New System.Drawing.Point(17, 65)
        Me.Button170.Name = "Button170"
        Me.Button170.Size = New System.Drawing.Size(248, 33)
        Me.Button170.TabIndex = 330
        Me.Button170.Text = "Back up your Encryption Recovery Key"
        Me.Button170.UseVisualStyleBackColor = True
        Me.Label407.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label407.ForeColor = System.Drawing.Color.Black
        Me.Label407.Location = New System.Drawing.Point(21, 11)
        Me.Label407.Name = "Label407"
        Me.Label407.Size = New System.Drawing.Size(240, 46)
        Me.Label407.TabIndex = 0
        Me.Label407.Text = "BriroVel recommends you back up or print off your encryption recove" & "ry key."
        Me.Label407.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Panel26.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Panel26.Controls.Add(Me.Label257)
        Me.Panel26.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel26.Location = New System.Drawing.Point(13, 423)
        Me.Panel26.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel26.Name = "Panel26"
        Me.Panel26.Size = New System.Drawing.Size(282, 114)
        Me.Panel26.TabIndex = 318
        Me.Panel26.Visible = False
        Me.Label257.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label257.ForeColor = System.Drawing.Color.Black
        Me.Label257.Location = New System.Drawing.Point(11, 8)
        Me.Label257.Name = "Label257"
        Me.Label257.Size = New System.Drawing.Size(260, 96)
        Me.Label257.TabIndex = 0
        Me.Label257.Text = "A free upgrade to BriroVel is available. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click here to install the new version. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Or double click " & _
    "the icon on your desktop named Install BriroVel."
        Me.Label257.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label305.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label305.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label305.ForeColor = System.Drawing.Color.Black
        Me.Label305.Location = New System.Drawing.Point(13, 708)
        Me.Label305.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Label305.Name = "Label305"
        Me.Label305.Size = New System.Drawing.Size(282, 78)
        Me.Label305.TabIndex = 360
        Me.Label305.Text = "Getting the Update Database ready. Software Upgrades will open once this is compl" & "ete."
        Me.Label305.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label305.Visible = False
        Me.Panel55.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Panel55.Controls.Add(Me.Label374)
        Me.Panel55.Controls.Add(Me.Button180)
        Me.Panel55.Controls.Add(Me.Label375)
        Me.Panel55.Location = New System.Drawing.Point(13, 922)
        Me.Panel55.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel55.Name = "Panel55"
        Me.Panel55.Size = New System.Drawing.Size(282, 133)
        Me.Panel55.TabIndex = 415
        Me.Panel55.Visible = False
        Me.Label374.AutoSize = True
        Me.Label374.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label374.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label374.ForeColor = System.Drawing.Color.Black
        Me.Label374.Location = New System.Drawing.Point(263, 4)
        Me.Label374.Name = "Label374"
        Me.Label374.Size = New System.Drawing.Size(16, 16)
        Me.Label374.TabIndex = 332
        Me.Label374.Text = "X"
        Me.Button180.ForeColor = System.Drawing.Color.Black
        Me.Button180.Location = New System.Drawing.Point(36, 78)
        Me.Button180.Name = "Button180"
        Me.Button180.Size = New System.Drawing.Size(210, 33)
        Me.Button180.TabIndex = 329
        Me.Button180.Text = "Visit Calsarex Computers News"
        Me.Button180.UseVisualStyleBackColor = True
        Me.Label375.ForeColor = System.Drawing.Color.Black
        Me.Label375.Location = New System.Drawing.Point(18, 22)
        Me.Label375.Name = "Label375"
        Me.Label375.Size = New System.Drawing.Size(247, 44)
        Me.Label375.TabIndex = 0
        Me.Label375.Text = "BriroVel is unable to connect to https://www.vendor.example.   If th" & "is continues please call 555.010.0100"
        Me.Panel45.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Panel45.Controls.Add(Me.Label324)
        Me.Panel45.Controls.Add(Me.Button83)
        Me.Panel45.Controls.Add(Me.Label310)
        Me.Panel45.Location = New System.Drawing.Point(13, 1227)
        Me.Panel45.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel45.Name = "Panel45"
        Me.Panel45.Size = New System.Drawing.Size(282, 172)
        Me.Panel45.TabIndex = 365
        Me.Panel45.Visible = False
        Me.Label324.AutoSize = True
        Me.Label324.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label324.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label324.ForeColor = System.Drawing.Color.Black
        Me.Label324.Location = New System.Drawing.Point(263, 4)
        Me.Label324.Name = "Label324"
        Me.Label324.Size = New System.Drawing.Size(16, 16)
        Me.Label324.TabIndex = 338
        Me.Label324.Text = "X"
        Me.Label310.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label310.ForeColor = System.Drawing.Color.Black
        Me.Label310.Location = New System.Drawing.Point(29, 18)
        Me.Label310.Name = "Label310"
        Me.Label310.Size = New System.Drawing.Size(225, 78)
        Me.Label310.TabIndex = 58
        Me.Label310.Text = "Support for all versions of Windows 10 ends on 10.14.2025." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please contact Calsarex Computers for " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "help with upgrading to the latest" & " " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "version of Windows."
        Me.Label354.BackColor = System.Drawing.Color.Red
        Me.Label354.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label354.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label354.ForeColor = System.Drawing.Color.White
        Me.Label354.Location = New System.Drawing.Point(13, 1404)
        Me.Label354.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Label354.Name = "Label354"
        Me.Label354.Size = New System.Drawing.Size(282, 78)
        Me.Label354.TabIndex = 372
        Me.Label354.Text = "Your copy of Windows has Expired"
        Me.Label354.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label354.Visible = False
        Me.Label347.BackColor = System.Drawing.Color.Red
        Me.Label347.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label347.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label347.ForeColor = System.Drawing.Color.White
        Me.Label347.Location = New System.Drawing.Point(13, 1487)
        Me.Label347.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Label347.Name = "Label347"
        Me.Label347.Size = New System.Drawing.Size(282, 78)
        Me.Label347.TabIndex = 371
        Me.Label347.Text = "BriroVel has detected a problem with one of your drives in your com" & "puter. Please call (555) 010.0100 for help."
        Me.Label347.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label347.Visible = False
        Me.Label357.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label357.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label357.ForeColor = System.Drawing.Color.Black
        Me.Label357.Location = New System.Drawing.Point(13, 1570)
        Me.Label357.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Label357.Name = "Label357"
        Me.Label357.Size = New System.Drawing.Size(282, 78)
        Me.Label357.TabIndex = 373
        Me.Label357.Text = "BriroVel is having trouble opening your default web browser."
        Me.Label357.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label357.Visible = False
        Me.Panel40.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Panel40.Controls.Add(Me.Label322)
        Me.Panel40.Controls.Add(Me.Button140)
        Me.Panel40.Controls.Add(Me.Label312)
        Me.Panel40.Controls.Add(Me.Label309)
        Me.Panel40.Location = New System.Drawing.Point(3215, 214)
        Me.Panel40.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel40.Name = "Panel40"
        Me.Panel40.Size = New System.Drawing.Size(282, 200)
        Me.Panel40.TabIndex = 361
        Me.Panel40.Visible = False
        Me.Label322.AutoSize = True
        Me.Label322.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label322.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label322.ForeColor = System.Drawing.Color.Black
        Me.Label322.Location = New System.Drawing.Point(263, 4)
        Me.Label322.Name = "Label322"
        Me.Label322.Size = New System.Drawing.Size(16, 16)
        Me.Label322.TabIndex = 337
        Me.Label322.Text = "X"
        Me.Panel39.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Panel39.Controls.Add(Me.Label323)
        Me.Panel39.Controls.Add(Me.Label313)
        Me.Panel39.Controls.Add(Me.Button142)
        Me.Panel39.Controls.Add(Me.Label308)
        Me.Panel39.Location = New System.Drawing.Point(3215, 9)
        Me.Panel39.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Panel39.Name = "Panel39"
        Me.Panel39.Size = New System.Drawing.Size(282, 200)
        Me.Panel39.TabIndex = 362
        Me.Panel39.Visible = False
        Me.Label323.AutoSize = True
        Me.Label323.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label323.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label323.ForeColor = System.Drawing.Color.Black
        Me.Label323.Location = New System.Drawing.Point(263, 4)
        Me.Label323.Name = "Label323"
        Me.Label323.Size = New System.Drawing.Size(16, 16)
        Me.Label323.TabIndex = 337
        Me.Label323.Text = "X"
        Me.Timer51.Interval = 5000
        Me.Timer53.Enabled = True
        Me.Timer53.Interval = 1000
        Me.Label283.BackColor = System.Drawing.Color.Silver
        Me.Label283.ForeColor = System.Drawing.Color.Black
        Me.Label283.Location = New System.Drawing.Point(1654, 274)
        Me.Label283.Name = "Label283"
        Me.Label283.Size = New System.Drawing.Size(187, 20)
        Me.Label283.TabIndex = 359
        Me.Label283.Text = "Restart Software Upgrades:"
        Me.Label283.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label286.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label286.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label286.ForeColor = System.Drawing.Color.Black
        Me.Label286.Location = New System.Drawing.Point(1847, 274)
        Me.Label286.Name = "Label286"
        Me.Label286.Size = New System.Drawing.Size(158, 21)
        Me.Label286.TabIndex = 360
        Me.Label286.Text = "0"
        Me.Timer54.Interval = 1000
        Me.Timer55.Interval = 1000
        Me.Timer56.Interval = 1000
        Me.Timer57.Enabled = True
        Me.Timer57.Interval = 1000
        Me.Label231.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label231.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label231.Location = New System.Drawing.Point(15, 65)
        Me.Label231.Name = "Label231"
        Me.Label231.Size = New System.Drawing.Size(128, 56)
        Me.Label231.TabIndex = 1
        Me.Label231.Visible = False
        Me.Label232.BackColor = System.Drawing.Color.Silver
        Me.Label232.ForeColor = System.Drawing.Color.Black
        Me.Label232.Location = New System.Drawing.Point(1656, 159)
        Me.Label232.Name = "Label232"
        Me.Label232.Size = New System.Drawing.Size(135, 20)
        Me.Label232.TabIndex = 362
        Me.Label232.Text = ".NET Core Detection"
        Me.Label232.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Panel43.Controls.Add(Me.Button144)
        Me.Panel43.Controls.Add(Me.Panel47)
        Me.Panel43.Controls.Add(Me.Label233)
        Me.Panel43.Controls.Add(Me.Label231)
        Me.Panel43.Location = New System.Drawing.Point(1796, 159)
        Me.Panel43.Name = "Panel43"
        Me.Panel43.Size = New System.Drawing.Size(161, 22)
        Me.Panel43.TabIndex = 363
        Me.Panel43.Visible = False
        Me.Button144.ForeColor = System.Drawing.Color.Black
        Me.Button144.Location = New System.Drawing.Point(18, 11)
        Me.Button144.Name = "Button144"
        Me.Button144.Size = New System.Drawing.Size(83, 47)
        Me.Button144.TabIndex = 342
        Me.Button144.Text = "Detect .NET"
        Me.Button144.UseVisualStyleBackColor = True
        Me.Button144.Visible = False
        Me.Panel47.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Panel47.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel47.Controls.Add(Me.Label234)
        Me.Panel47.Controls.Add(Me.Button143)
        Me.Panel47.Controls.Add(Me.Button141)
        Me.Panel47.Controls.Add(Me.ProgressBar15)
        Me.Panel47.Controls.Add(Me.Button149)
        Me.Panel47.Location = New System.Drawing.Point(178, 115)
        Me.Panel47.Name = "Panel47"
        Me.Panel47.Size = New System.Drawing.Size(483, 391)
        Me.Panel47.TabIndex = 341
        Me.Label234.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label234.ForeColor = System.Drawing.Color.Black
        Me.Label234.Location = New System.Drawing.Point(39, 30)
        Me.Label234.Name = "Label234"
        Me.Label234.Size = New System.Drawing.Size(402, 123)
        Me.Label234.TabIndex = 334
        Me.Label234.Text = resources.GetString("Label234.Text")
        Me.Button143.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button143.ForeColor = System.Drawing.Color.Black
        Me.Button143.Location = New System.Drawing.Point(143, 318)
        Me.Button143.Name = "Button143"
        Me.Button143.Size = New System.Drawing.Size(209, 38)
        Me.Button143.TabIndex = 2
        Me.Button143.Text = "Not Now"
        Me.Button143.UseVisualStyleBackColor = True
        Me.Button141.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button141.ForeColor = System.Drawing.Color.Black
        Me.Button141.Location = New System.Drawing.Point(106, 178)
        Me.Button141.Name = "Button141"
        Me.Button141.Size = New System.Drawing.Size(282, 38)
        Me.Button141.TabIndex = 1
        Me.Button141.Text = "Download Microsoft .NET 10.0"
        Me.Button141.UseVisualStyleBackColor = True
        Me.ProgressBar15.Location = New System.Drawing.Point(106, 215)
        Me.ProgressBar15.Name = "ProgressBar15"
        Me.ProgressBar15.Size = New System.Drawing.Size(282, 5)
        Me.ProgressBar15.TabIndex = 329
        Me.ProgressBar15.Visible = False
        Me.Button149.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button149.ForeColor = System.Drawing.Color.Black
        Me.Button149.Location = New System.Drawing.Point(106, 239)
        Me.Button149.Name = "Button149"
        Me.Button149.Size = New System.Drawing.Size(282, 38)
        Me.Button149.TabIndex = 333
        Me.Button149.Text = "Download Microsoft App Installer"
        Me.Button149.UseVisualStyleBackColor = True
        Me.Label233.BackColor = System.Drawing.Color.White
        Me.Label233.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label233.ForeColor = System.Drawing.Color.Black
        Me.Label233.Location = New System.Drawing.Point(163, 36)
        Me.Label233.Name = "Label233"
        Me.Label233.Size = New System.Drawing.Size(512, 38)
        Me.Label233.TabIndex = 0
        Me.Label233.Text = "BriroVel Requirements"
        Me.Label233.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Timer58.Interval = 1000
        Me.Timer59.Interval = 1000
        Me.Timer60.Interval = 1000
        Me.Label318.BackColor = System.Drawing.Color.Silver
        Me.Label318.ForeColor = System.Drawing.Color.Black
        Me.Label318.Location = New System.Drawing.Point(1656, 184)
        Me.Label318.Name = "Label318"
        Me.Label318.Size = New System.Drawing.Size(135, 20)
        Me.Label318.TabIndex = 366
        Me.Label318.Text = "HD Size"
        Me.Label318.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Timer61.Interval = 1000
        Me.Label307.Location = New System.Drawing.Point(1963, 184)
        Me.Label307.Name = "Label307"
        Me.Label307.Size = New System.Drawing.Size(161, 22)
        Me.Label307.TabIndex = 367
        Me.Label307.Text = "Label307"
        Me.Panel44.Controls.Add(Me.Label406)
        Me.Panel44.Controls.Add(Me.Button165)
        Me.Panel44.Controls.Add(Me.ProgressBar17)
        Me.Panel44.Controls.Add(Me.Button162)
        Me.Panel44.Controls.Add(Me.Button155)
        Me.Panel44.Controls.Add(Me.Label359)
        Me.Panel44.Controls.Add(Me.Label358)
        Me.Panel44.Controls.Add(Me.Label355)
        Me.Panel44.Controls.Add(Me.Label353)
        Me.Panel44.Controls.Add(Me.Label352)
        Me.Panel44.Controls.Add(Me.Label351)
        Me.Panel44.Controls.Add(Me.Label350)
        Me.Panel44.Controls.Add(Me.Label349)
        Me.Panel44.Controls.Add(Me.Label348)
        Me.Panel44.Controls.Add(Me.TextBox36)
        Me.Panel44.Controls.Add(Me.Label345)
        Me.Panel44.Controls.Add(Me.Label344)
        Me.Panel44.Controls.Add(Me.Panel52)
        Me.Panel44.Controls.Add(Me.Panel51)
        Me.Panel44.Controls.Add(Me.Panel46)
        Me.Panel44.Controls.Add(Me.Label337)
        Me.Panel44.Controls.Add(Me.Panel50)
        Me.Panel44.Controls.Add(Me.Label336)
        Me.Panel44.Controls.Add(Me.Panel49)
        Me.Panel44.Controls.Add(Me.Label335)
        Me.Panel44.Controls.Add(Me.Label334)
        Me.Panel44.Controls.Add(Me.Label333)
        Me.Panel44.Controls.Add(Me.Button146)
        Me.Panel44.Controls.Add(Me.Label399)
        Me.Panel44.Controls.Add(Me.Label346)
        Me.Panel44.Controls.Add(Me.Panel48)
        Me.Panel44.Location = New System.Drawing.Point(1993, 343)
        Me.Panel44.Name = "Panel44"
        Me.Panel44.Size = New System.Drawing.Size(79, 22)
        Me.Panel44.TabIndex = 368
        Me.Label406.AutoSize = True
        Me.Label406.BackColor = System.Drawing.Color.Red
        Me.Label406.Location = New System.Drawing.Point(696, 352)
        Me.Label406.Name = "Label406"
        Me.Label406.Size = New System.Drawing.Size(58, 13)
        Me.Label406.TabIndex = 411
        Me.Label406.Text = "Label406"
        Me.ProgressBar17.Location = New System.Drawing.Point(164, 533)
        Me.ProgressBar17.Name = "ProgressBar17"
        Me.ProgressBar17.Size = New System.Drawing.Size(140, 5)
        Me.ProgressBar17.TabIndex = 408
        Me.ProgressBar17.Visible = False
        Me.Button162.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button162.ForeColor = System.Drawing.Color.Black
        Me.Button162.Location = New System.Drawing.Point(163, 498)
        Me.Button162.Name = "Button162"
        Me.Button162.Size = New System.Drawing.Size(142, 35)
        Me.Button162.TabIndex = 406
        Me.Button162.TabStop = False
        Me.Button162.Text = "CrystalDiskInfo"
        Me.Button162.UseVisualStyleBackColor = True
        Me.Button155.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button155.ForeColor = System.Drawing.Color.Black
        Me.Button155.Location = New System.Drawing.Point(13, 498)
        Me.Button155.Name = "Button155"
        Me.Button155.Size = New System.Drawing.Size(144, 35)
        Me.Button155.TabIndex = 405
        Me.Button155.TabStop = False
        Me.Button155.Text = "Refresh Drive Info"
        Me.Button155.UseVisualStyleBackColor = True
        Me.Label359.AutoSize = True
        Me.Label359.BackColor = System.Drawing.Color.Red
        Me.Label359.Location = New System.Drawing.Point(760, 310)
        Me.Label359.Name = "Label359"
        Me.Label359.Size = New System.Drawing.Size(58, 13)
        Me.Label359.TabIndex = 404
        Me.Label359.Text = "Label359"
        Me.Label358.AutoSize = True
        Me.Label358.BackColor = System.Drawing.Color.Red
        Me.Label358.Location = New System.Drawing.Point(696, 310)
        Me.Label358.Name = "Label358"
        Me.Label358.Size = New System.Drawing.Size(58, 13)
        Me.Label358.TabIndex = 403
        Me.Label358.Text = "Label358"
        Me.Label355.AutoSize = True
        Me.Label355.BackColor = System.Drawing.Color.Red
        Me.Label355.Location = New System.Drawing.Point(696, 54)
        Me.Label355.Name = "Label355"
        Me.Label355.Size = New System.Drawing.Size(14, 13)
        Me.Label355.TabIndex = 402
        Me.Label355.Text = "0"
        Me.Label353.AutoSize = True
        Me.Label353.BackColor = System.Drawing.Color.Red
        Me.Label353.Location = New System.Drawing.Point(696, 273)
        Me.Label353.Name = "Label353"
        Me.Label353.Size = New System.Drawing.Size(58, 13)
        Me.Label353.TabIndex = 401
        Me.Label353.Text = "Label353"
        Me.Label352.AutoSize = True
        Me.Label352.BackColor = System.Drawing.Color.Red
        Me.Label352.Location = New System.Drawing.Point(696, 207)
        Me.Label352.Name = "Label352"
        Me.Label352.Size = New System.Drawing.Size(58, 13)
        Me.Label352.TabIndex = 400
        Me.Label352.Text = "Label352"
        Me.Label351.AutoSize = True
        Me.Label351.BackColor = System.Drawing.Color.Red
        Me.Label351.Location = New System.Drawing.Point(696, 190)
        Me.Label351.Name = "Label351"
        Me.Label351.Size = New System.Drawing.Size(58, 13)
        Me.Label351.TabIndex = 399
        Me.Label351.Text = "Label351"
        Me.Label350.AutoSize = True
        Me.Label350.BackColor = System.Drawing.Color.Red
        Me.Label350.Location = New System.Drawing.Point(696, 101)
        Me.Label350.Name = "Label350"
        Me.Label350.Size = New System.Drawing.Size(14, 13)
        Me.Label350.TabIndex = 398
        Me.Label350.Text = "0"
        Me.Label349.AutoSize = True
        Me.Label349.BackColor = System.Drawing.Color.Red
        Me.Label349.Location = New System.Drawing.Point(696, 238)
        Me.Label349.Name = "Label349"
        Me.Label349.Size = New System.Drawing.Size(58, 13)
        Me.Label349.TabIndex = 397
        Me.Label349.Text = "Label349"
        Me.Label348.AutoSize = True
        Me.Label348.BackColor = System.Drawing.Color.Red
        Me.Label348.Location = New System.Drawing.Point(696, 116)
        Me.Label348.Name = "Label348"
        Me.Label348.Size = New System.Drawing.Size(14, 13)
        Me.Label348.TabIndex = 396
        Me.Label348.Text = "0"
        Me.TextBox36.BackColor = System.Drawing.Color.White
        Me.TextBox36.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox36.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox36.Location = New System.Drawing.Point(64, 438)
        Me.TextBox36.Multiline = True
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.ReadOnly = True
        Me.TextBox36.Size = New System.Drawing.Size(508, 31)
        Me.TextBox36.TabIndex = 394
        Me.TextBox36.TabStop = False
        Me.TextBox36.Text = "BriroVel has detected a problem with one of your drives in your com" & "puter. Please call (555) 010.0100 for help."
        Me.TextBox36.Visible = False
        Me.Label345.AutoSize = True
        Me.Label345.BackColor = System.Drawing.Color.Red
        Me.Label345.Location = New System.Drawing.Point(696, 69)
        Me.Label345.Name = "Label345"
        Me.Label345.Size = New System.Drawing.Size(14, 13)
        Me.Label345.TabIndex = 393
        Me.Label345.Text = "0"
        Me.Label344.AutoSize = True
        Me.Label344.BackColor = System.Drawing.Color.Red
        Me.Label344.Location = New System.Drawing.Point(696, 85)
        Me.Label344.Name = "Label344"
        Me.Label344.Size = New System.Drawing.Size(14, 13)
        Me.Label344.TabIndex = 392
        Me.Label344.Text = "0"
        Me.Panel52.BackColor = System.Drawing.Color.Green
        Me.Panel52.Controls.Add(Me.Label405)
        Me.Panel52.Controls.Add(Me.Label343)
        Me.Panel52.Location = New System.Drawing.Point(22, 355)
        Me.Panel52.Name = "Panel52"
        Me.Panel52.Size = New System.Drawing.Size(590, 52)
        Me.Panel52.TabIndex = 391
        Me.Panel52.Visible = False
        Me.Label343.AutoSize = True
        Me.Label343.BackColor = System.Drawing.Color.Green
        Me.Label343.Location = New System.Drawing.Point(271, 20)
        Me.Label343.Name = "Label343"
        Me.Label343.Size = New System.Drawing.Size(49, 13)
        Me.Label343.TabIndex = 385
        Me.Label343.Text = "Drive 5"
        Me.Panel51.BackColor = System.Drawing.Color.Green
        Me.Panel51.Controls.Add(Me.Label404)
        Me.Panel51.Controls.Add(Me.Label342)
        Me.Panel51.Location = New System.Drawing.Point(22, 297)
        Me.Panel51.Name = "Panel51"
        Me.Panel51.Size = New System.Drawing.Size(590, 52)
        Me.Panel51.TabIndex = 390
        Me.Panel51.Visible = False
        Me.Label342.AutoSize = True
        Me.Label342.BackColor = System.Drawing.Color.Green
        Me.Label342.Location = New System.Drawing.Point(271, 20)
        Me.Label342.Name = "Label342"
        Me.Label342.Size = New System.Drawing.Size(49, 13)
        Me.Label342.TabIndex = 385
        Me.Label342.Text = "Drive 4"
        Me.Panel46.BackColor = System.Drawing.Color.Green
        Me.Panel46.Controls.Add(Me.Label403)
        Me.Panel46.Controls.Add(Me.Label341)
        Me.Panel46.Location = New System.Drawing.Point(22, 238)
        Me.Panel46.Name = "Panel46"
        Me.Panel46.Size = New System.Drawing.Size(590, 52)
        Me.Panel46.TabIndex = 389
        Me.Panel46.Visible = False
        Me.Label341.AutoSize = True
        Me.Label341.BackColor = System.Drawing.Color.Green
        Me.Label341.Location = New System.Drawing.Point(271, 20)
        Me.Label341.Name = "Label341"
        Me.Label341.Size = New System.Drawing.Size(49, 13)
        Me.Label341.TabIndex = 385
        Me.Label341.Text = "Drive 3"
        Me.Label337.AutoSize = True
        Me.Label337.BackColor = System.Drawing.Color.Red
        Me.Label337.Location = New System.Drawing.Point(696, 175)
        Me.Label337.Name = "Label337"
        Me.Label337.Size = New System.Drawing.Size(58, 13)
        Me.Label337.TabIndex = 3
        Me.Label337.Text = "Label337"
        Me.Panel50.BackColor = System.Drawing.Color.Green
        Me.Panel50.Controls.Add(Me.Label402)
        Me.Panel50.Controls.Add(Me.Label340)
        Me.Panel50.Location = New System.Drawing.Point(22, 180)
        Me.Panel50.Name = "Panel50"
        Me.Panel50.Size = New System.Drawing.Size(590, 52)
        Me.Panel50.TabIndex = 388
        Me.Panel50.Visible = False
        Me.Label340.AutoSize = True
        Me.Label340.BackColor = System.Drawing.Color.Green
        Me.Label340.Location = New System.Drawing.Point(271, 20)
        Me.Label340.Name = "Label340"
        Me.Label340.Size = New System.Drawing.Size(49, 13)
        Me.Label340.TabIndex = 385
        Me.Label340.Text = "Drive 2"
        Me.Label336.AutoSize = True
        Me.Label336.BackColor = System.Drawing.Color.Red
        Me.Label336.Location = New System.Drawing.Point(696, 159)
        Me.Label336.Name = "Label336"
        Me.Label336.Size = New System.Drawing.Size(58, 13)
        Me.Label336.TabIndex = 2
        Me.Label336.Text = "Label336"
        Me.Panel49.BackColor = System.Drawing.Color.Green
        Me.Panel49.Controls.Add(Me.Label401)
        Me.Panel49.Controls.Add(Me.Label339)
        Me.Panel49.Location = New System.Drawing.Point(22, 122)
        Me.Panel49.Name = "Panel49"
        Me.Panel49.Size = New System.Drawing.Size(590, 52)
        Me.Panel49.TabIndex = 387
        Me.Panel49.Visible = False
        Me.Label339.AutoSize = True
        Me.Label339.BackColor = System.Drawing.Color.Green
        Me.Label339.Location = New System.Drawing.Point(271, 20)
        Me.Label339.Name = "Label339"
        Me.Label339.Size = New System.Drawing.Size(49, 13)
        Me.Label339.TabIndex = 385
        Me.Label339.Text = "Drive 1"
        Me.Label335.AutoSize = True
        Me.Label335.BackColor = System.Drawing.Color.Red
        Me.Label335.Location = New System.Drawing.Point(696, 143)
        Me.Label335.Name = "Label335"
        Me.Label335.Size = New System.Drawing.Size(58, 13)
        Me.Label335.TabIndex = 1
        Me.Label335.Text = "Label335"
        Me.Label334.AutoSize = True
        Me.Label334.BackColor = System.Drawing.Color.Red
        Me.Label334.Location = New System.Drawing.Point(696, 255)
        Me.Label334.Name = "Label334"
        Me.Label334.Size = New System.Drawing.Size(58, 13)
        Me.Label334.TabIndex = 0
        Me.Label334.Text = "Label334"
        Me.Button146.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button146.ForeColor = System.Drawing.Color.Black
        Me.Button146.Location = New System.Drawing.Point(458, 498)
        Me.Button146.Name = "Button146"
        Me.Button146.Size = New System.Drawing.Size(142, 35)
        Me.Button146.TabIndex = 408
        Me.Button146.TabStop = False
        Me.Button146.Text = "Contact Us"
        Me.Button146.UseVisualStyleBackColor = True
        Me.Label399.BackColor = System.Drawing.Color.Yellow
        Me.Label399.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label399.ForeColor = System.Drawing.Color.Black
        Me.Label399.Location = New System.Drawing.Point(178, 64)
        Me.Label399.Name = "Label399"
        Me.Label399.Size = New System.Drawing.Size(280, 25)
        Me.Label399.TabIndex = 410
        Me.Label399.Text = "Click the Refresh Drive Info button"
        Me.Label399.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label399.Visible = False
        Me.Label346.BackColor = System.Drawing.Color.Yellow
        Me.Label346.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    End Sub
End Class
