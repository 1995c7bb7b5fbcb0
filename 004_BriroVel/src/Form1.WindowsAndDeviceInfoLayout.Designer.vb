Imports System
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Management
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.Drawing.Imaging
Imports System.Math
Imports System.IO.Compression

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    <Global.System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponentPart3()
        '
        'Label326
        '
        Me.Label326.ForeColor = System.Drawing.Color.Black
        Me.Label326.Location = New System.Drawing.Point(132, 391)
        Me.Label326.Name = "Label326"
        Me.Label326.Size = New System.Drawing.Size(107, 21)
        Me.Label326.TabIndex = 109
        Me.Label326.Text = "Support Status:"
        Me.Label326.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button72
        '
        Me.Button72.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button72.ForeColor = System.Drawing.Color.Black
        Me.Button72.Location = New System.Drawing.Point(13, 498)
        Me.Button72.Name = "Button72"
        Me.Button72.Size = New System.Drawing.Size(142, 35)
        Me.Button72.TabIndex = 108
        Me.Button72.Text = "Options"
        Me.Button72.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.ForeColor = System.Drawing.Color.Black
        Me.Button13.Location = New System.Drawing.Point(379, 421)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(163, 28)
        Me.Button13.TabIndex = 106
        Me.Button13.Text = "Activiation Helper"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Label106
        '
        Me.Label106.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label106.Location = New System.Drawing.Point(18, 73)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(600, 1)
        Me.Label106.TabIndex = 85
        '
        'Label105
        '
        Me.Label105.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label105.ForeColor = System.Drawing.Color.Black
        Me.Label105.Location = New System.Drawing.Point(48, 361)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(191, 21)
        Me.Label105.TabIndex = 102
        Me.Label105.Text = "Microsoft Activation Website:"
        Me.Label105.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label97
        '
        Me.Label97.BackColor = System.Drawing.Color.White
        Me.Label97.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label97.ForeColor = System.Drawing.Color.Black
        Me.Label97.Location = New System.Drawing.Point(238, 331)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(343, 14)
        Me.Label97.TabIndex = 101
        Me.Label97.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label96
        '
        Me.Label96.BackColor = System.Drawing.Color.White
        Me.Label96.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label96.ForeColor = System.Drawing.Color.Black
        Me.Label96.Location = New System.Drawing.Point(238, 301)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(343, 14)
        Me.Label96.TabIndex = 99
        Me.Label96.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label95
        '
        Me.Label95.BackColor = System.Drawing.Color.White
        Me.Label95.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.ForeColor = System.Drawing.Color.Black
        Me.Label95.Location = New System.Drawing.Point(238, 271)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(343, 14)
        Me.Label95.TabIndex = 97
        Me.Label95.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label94
        '
        Me.Label94.BackColor = System.Drawing.Color.White
        Me.Label94.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.ForeColor = System.Drawing.Color.Black
        Me.Label94.Location = New System.Drawing.Point(238, 241)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(343, 14)
        Me.Label94.TabIndex = 95
        Me.Label94.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label93
        '
        Me.Label93.BackColor = System.Drawing.Color.White
        Me.Label93.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.ForeColor = System.Drawing.Color.Black
        Me.Label93.Location = New System.Drawing.Point(238, 211)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(343, 14)
        Me.Label93.TabIndex = 93
        Me.Label93.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label92
        '
        Me.Label92.BackColor = System.Drawing.Color.White
        Me.Label92.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label92.ForeColor = System.Drawing.Color.Black
        Me.Label92.Location = New System.Drawing.Point(238, 107)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(343, 14)
        Me.Label92.TabIndex = 87
        Me.Label92.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label90
        '
        Me.Label90.BackColor = System.Drawing.Color.White
        Me.Label90.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.ForeColor = System.Drawing.Color.Black
        Me.Label90.Location = New System.Drawing.Point(238, 137)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(343, 14)
        Me.Label90.TabIndex = 89
        Me.Label90.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button18
        '
        Me.Button18.ForeColor = System.Drawing.Color.Black
        Me.Button18.Location = New System.Drawing.Point(289, 167)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(163, 28)
        Me.Button18.TabIndex = 91
        Me.Button18.Text = "Activiation Helper"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.ForeColor = System.Drawing.Color.Black
        Me.Button17.Location = New System.Drawing.Point(94, 421)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(174, 28)
        Me.Button17.TabIndex = 104
        Me.Button17.Text = "Change Product Key"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.ForeColor = System.Drawing.Color.Black
        Me.Button16.Location = New System.Drawing.Point(274, 421)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(101, 28)
        Me.Button16.TabIndex = 105
        Me.Button16.Text = "Copy"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Label77
        '
        Me.Label77.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.ForeColor = System.Drawing.Color.Black
        Me.Label77.Location = New System.Drawing.Point(48, 301)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(191, 14)
        Me.Label77.TabIndex = 98
        Me.Label77.Text = "OS Update:"
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label72
        '
        Me.Label72.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.ForeColor = System.Drawing.Color.Black
        Me.Label72.Location = New System.Drawing.Point(48, 271)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(191, 14)
        Me.Label72.TabIndex = 96
        Me.Label72.Text = "System Type:"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label76
        '
        Me.Label76.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(48, 211)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(191, 14)
        Me.Label76.TabIndex = 92
        Me.Label76.Text = "OS Build:"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label75
        '
        Me.Label75.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.Black
        Me.Label75.Location = New System.Drawing.Point(48, 241)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(191, 14)
        Me.Label75.TabIndex = 94
        Me.Label75.Text = "Version:"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button14
        '
        Me.Button14.ForeColor = System.Drawing.Color.Black
        Me.Button14.Location = New System.Drawing.Point(182, 167)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(101, 28)
        Me.Button14.TabIndex = 90
        Me.Button14.Text = "Copy"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Label69
        '
        Me.Label69.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.ForeColor = System.Drawing.Color.Black
        Me.Label69.Location = New System.Drawing.Point(48, 331)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(191, 14)
        Me.Label69.TabIndex = 100
        Me.Label69.Text = "Product Key (BIOS OEM Key):"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label68
        '
        Me.Label68.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.ForeColor = System.Drawing.Color.Black
        Me.Label68.Location = New System.Drawing.Point(48, 137)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(191, 14)
        Me.Label68.TabIndex = 88
        Me.Label68.Text = "Installed Product Key:"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label67
        '
        Me.Label67.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.ForeColor = System.Drawing.Color.Black
        Me.Label67.Location = New System.Drawing.Point(48, 107)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(191, 14)
        Me.Label67.TabIndex = 86
        Me.Label67.Text = "Edition:"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.ForeColor = System.Drawing.Color.Black
        Me.Label70.Location = New System.Drawing.Point(253, 26)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(130, 18)
        Me.Label70.TabIndex = 84
        Me.Label70.Text = "Windows Info"
        '
        'Label103
        '
        Me.Label103.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label103.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label103.ForeColor = System.Drawing.Color.Black
        Me.Label103.Location = New System.Drawing.Point(13, 340)
        Me.Label103.Margin = New System.Windows.Forms.Padding(13, 5, 3, 0)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(282, 78)
        Me.Label103.TabIndex = 107
        Me.Label103.Text = "Product Key Copied to Clipboard"
        Me.Label103.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label103.Visible = False
        '
        'ProgressBar4
        '
        Me.ProgressBar4.Location = New System.Drawing.Point(60, 248)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(228, 5)
        Me.ProgressBar4.TabIndex = 232
        Me.ProgressBar4.Visible = False
        '
        'Button24
        '
        Me.Button24.BackColor = System.Drawing.Color.White
        Me.Button24.Enabled = False
        Me.Button24.ForeColor = System.Drawing.Color.Black
        Me.Button24.Location = New System.Drawing.Point(59, 213)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(230, 35)
        Me.Button24.TabIndex = 344
        Me.Button24.Text = "Windows® Media Creation Tool"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.BackColor = System.Drawing.Color.White
        Me.Button20.ForeColor = System.Drawing.Color.Black
        Me.Button20.Location = New System.Drawing.Point(363, 93)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(230, 35)
        Me.Button20.TabIndex = 347
        Me.Button20.Text = "Save Your Windows® Product Key"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'TextBox17
        '
        Me.TextBox17.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox17.Location = New System.Drawing.Point(1104, 201)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(168, 21)
        Me.TextBox17.TabIndex = 202
        Me.TextBox17.TabStop = False
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.Silver
        Me.Label71.ForeColor = System.Drawing.Color.Black
        Me.Label71.Location = New System.Drawing.Point(931, 202)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(168, 20)
        Me.Label71.TabIndex = 203
        Me.Label71.Text = "DigitalProductId:"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label85
        '
        Me.Label85.BackColor = System.Drawing.Color.Silver
        Me.Label85.ForeColor = System.Drawing.Color.Black
        Me.Label85.Location = New System.Drawing.Point(931, 225)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(168, 20)
        Me.Label85.TabIndex = 205
        Me.Label85.Text = "Product Key:"
        Me.Label85.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox18
        '
        Me.TextBox18.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox18.Location = New System.Drawing.Point(1104, 225)
        Me.TextBox18.Multiline = True
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(168, 20)
        Me.TextBox18.TabIndex = 204
        Me.TextBox18.TabStop = False
        '
        'Button23
        '
        Me.Button23.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button23.ForeColor = System.Drawing.Color.Black
        Me.Button23.Location = New System.Drawing.Point(1104, 414)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(168, 20)
        Me.Button23.TabIndex = 206
        Me.Button23.TabStop = False
        Me.Button23.Text = "Product Key"
        Me.Button23.UseVisualStyleBackColor = False
        '
        'TextBox19
        '
        Me.TextBox19.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox19.Location = New System.Drawing.Point(1104, 271)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(168, 21)
        Me.TextBox19.TabIndex = 207
        Me.TextBox19.TabStop = False
        '
        'TextBox20
        '
        Me.TextBox20.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox20.Location = New System.Drawing.Point(1104, 295)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(168, 21)
        Me.TextBox20.TabIndex = 208
        Me.TextBox20.TabStop = False
        '
        'TextBox21
        '
        Me.TextBox21.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox21.Location = New System.Drawing.Point(1105, 332)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(168, 21)
        Me.TextBox21.TabIndex = 209
        Me.TextBox21.TabStop = False
        '
        'Label86
        '
        Me.Label86.BackColor = System.Drawing.Color.Silver
        Me.Label86.ForeColor = System.Drawing.Color.Black
        Me.Label86.Location = New System.Drawing.Point(931, 271)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(168, 20)
        Me.Label86.TabIndex = 210
        Me.Label86.Text = "Windows Dev:"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label87
        '
        Me.Label87.BackColor = System.Drawing.Color.Silver
        Me.Label87.ForeColor = System.Drawing.Color.Black
        Me.Label87.Location = New System.Drawing.Point(931, 294)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(168, 20)
        Me.Label87.TabIndex = 211
        Me.Label87.Text = "Windows Beta:"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label88
        '
        Me.Label88.BackColor = System.Drawing.Color.Silver
        Me.Label88.ForeColor = System.Drawing.Color.Black
        Me.Label88.Location = New System.Drawing.Point(931, 333)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(168, 20)
        Me.Label88.TabIndex = 212
        Me.Label88.Text = "Windows Release Preview:"
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label89
        '
        Me.Label89.BackColor = System.Drawing.Color.Silver
        Me.Label89.ForeColor = System.Drawing.Color.Black
        Me.Label89.Location = New System.Drawing.Point(931, 248)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(168, 20)
        Me.Label89.TabIndex = 214
        Me.Label89.Text = "Product Key 1:"
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox22
        '
        Me.TextBox22.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox22.Location = New System.Drawing.Point(1104, 248)
        Me.TextBox22.Multiline = True
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(168, 20)
        Me.TextBox22.TabIndex = 213
        Me.TextBox22.TabStop = False
        '
        'Label100
        '
        Me.Label100.BackColor = System.Drawing.Color.Silver
        Me.Label100.ForeColor = System.Drawing.Color.Black
        Me.Label100.Location = New System.Drawing.Point(914, 479)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(185, 20)
        Me.Label100.TabIndex = 216
        Me.Label100.Text = "Media Creation Tool URL:"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox23
        '
        Me.TextBox23.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox23.Location = New System.Drawing.Point(1104, 451)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(170, 21)
        Me.TextBox23.TabIndex = 215
        Me.TextBox23.TabStop = False
        '
        'TextBox24
        '
        Me.TextBox24.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox24.Location = New System.Drawing.Point(1104, 479)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(170, 21)
        Me.TextBox24.TabIndex = 217
        Me.TextBox24.TabStop = False
        '
        'Label101
        '
        Me.Label101.BackColor = System.Drawing.Color.Silver
        Me.Label101.ForeColor = System.Drawing.Color.Black
        Me.Label101.Location = New System.Drawing.Point(914, 451)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(185, 20)
        Me.Label101.TabIndex = 218
        Me.Label101.Text = "Media Creation Tool Filename:"
        Me.Label101.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer6
        '
        Me.Timer6.Interval = 1000
        '
        'TextBox25
        '
        Me.TextBox25.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox25.Location = New System.Drawing.Point(1104, 580)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(168, 21)
        Me.TextBox25.TabIndex = 219
        Me.TextBox25.TabStop = False
        '
        'Timer7
        '
        Me.Timer7.Interval = 5000
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(1105, 387)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(169, 17)
        Me.ListBox1.TabIndex = 221
        Me.ListBox1.TabStop = False
        '
        'Label104
        '
        Me.Label104.BackColor = System.Drawing.Color.Silver
        Me.Label104.ForeColor = System.Drawing.Color.Black
        Me.Label104.Location = New System.Drawing.Point(931, 387)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(168, 20)
        Me.Label104.TabIndex = 222
        Me.Label104.Text = "Save Product Key to TXT:"
        Me.Label104.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.White
        Me.Panel11.Controls.Add(Me.Label113)
        Me.Panel11.Controls.Add(Me.Button15)
        Me.Panel11.Controls.Add(Me.Label115)
        Me.Panel11.Controls.Add(Me.Label116)
        Me.Panel11.Location = New System.Drawing.Point(1909, 367)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(79, 22)
        Me.Panel11.TabIndex = 223
        Me.Panel11.Visible = False
        '
        'Label113
        '
        Me.Label113.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label113.Location = New System.Drawing.Point(18, 73)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(600, 1)
        Me.Label113.TabIndex = 198
        Me.Label113.Text = "Label113"
        '
        'Button15
        '
        Me.Button15.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Location = New System.Drawing.Point(239, 179)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(158, 35)
        Me.Button15.TabIndex = 197
        Me.Button15.Text = "Open Calsarex Remote"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Label115
        '
        Me.Label115.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label115.ForeColor = System.Drawing.Color.Black
        Me.Label115.Location = New System.Drawing.Point(60, 103)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(516, 42)
        Me.Label115.TabIndex = 2
        Me.Label115.Text = "Calsarex Remote lets Calsarex Computers remotely support your devices wherever you are." & _
    ""
        Me.Label115.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label116.ForeColor = System.Drawing.Color.Black
        Me.Label116.Location = New System.Drawing.Point(252, 26)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(132, 18)
        Me.Label116.TabIndex = 1
        Me.Label116.Text = "Calsarex Remote"
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.White
        Me.Panel12.Controls.Add(Me.Label117)
        Me.Panel12.Controls.Add(Me.Button25)
        Me.Panel12.Controls.Add(Me.Label118)
        Me.Panel12.Controls.Add(Me.Label119)
        Me.Panel12.Location = New System.Drawing.Point(1909, 415)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(79, 22)
        Me.Panel12.TabIndex = 224
        Me.Panel12.Visible = False
        '
        'Label117
        '
        Me.Label117.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label117.Location = New System.Drawing.Point(18, 73)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(600, 1)
        Me.Label117.TabIndex = 198
        Me.Label117.Text = "Label117"
        '
        'Button25
        '
        Me.Button25.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button25.ForeColor = System.Drawing.Color.Black
        Me.Button25.Location = New System.Drawing.Point(242, 160)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(158, 35)
        Me.Button25.TabIndex = 197
        Me.Button25.Text = "Read Alerts"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Label118
        '
        Me.Label118.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label118.ForeColor = System.Drawing.Color.Black
        Me.Label118.Location = New System.Drawing.Point(60, 103)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(516, 33)
        Me.Label118.TabIndex = 2
        Me.Label118.Text = "Calsarex Computers sends out alerts to keep you informed."
        Me.Label118.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label119.ForeColor = System.Drawing.Color.Black
        Me.Label119.Location = New System.Drawing.Point(289, 26)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(59, 18)
        Me.Label119.TabIndex = 1
        Me.Label119.Text = "Alerts"
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.Color.White
        Me.Panel13.Controls.Add(Me.Label134)
        Me.Panel13.Controls.Add(Me.Label133)
        Me.Panel13.Controls.Add(Me.Label132)
        Me.Panel13.Controls.Add(Me.Label131)
        Me.Panel13.Controls.Add(Me.Label130)
        Me.Panel13.Controls.Add(Me.Label129)
        Me.Panel13.Controls.Add(Me.Label127)
        Me.Panel13.Controls.Add(Me.Label126)
        Me.Panel13.Controls.Add(Me.Label122)
        Me.Panel13.Controls.Add(Me.Label121)
        Me.Panel13.Controls.Add(Me.Label125)
        Me.Panel13.Controls.Add(Me.Label120)
        Me.Panel13.Controls.Add(Me.Label123)
        Me.Panel13.Controls.Add(Me.Label124)
        Me.Panel13.Location = New System.Drawing.Point(1909, 463)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(79, 22)
        Me.Panel13.TabIndex = 225
        Me.Panel13.Visible = False
        '
        'Label134
        '
        Me.Label134.AutoSize = True
        Me.Label134.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label134.ForeColor = System.Drawing.Color.Black
        Me.Label134.Location = New System.Drawing.Point(163, 495)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(309, 16)
        Me.Label134.TabIndex = 228
        Me.Label134.Text = "Backup to the cloud | Backup to USB devices"
        Me.Label134.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label133
        '
        Me.Label133.AutoSize = True
        Me.Label133.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label133.ForeColor = System.Drawing.Color.Black
        Me.Label133.Location = New System.Drawing.Point(89, 424)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(456, 16)
        Me.Label133.TabIndex = 227
        Me.Label133.Text = "CPU | Motherboards | RAM | Hard Drives | DVD and Blu-ray Burners"
        Me.Label133.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label132.ForeColor = System.Drawing.Color.Black
        Me.Label132.Location = New System.Drawing.Point(89, 342)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(457, 32)
        Me.Label132.TabIndex = 226
        Me.Label132.Text = "Battery Backups | Surge Protectors | SSD and Spinning Hard Drives" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Web Cams | Printers | Wireles" & _
    "s Routers | Monitors | Flash Drives"
        Me.Label132.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label131
        '
        Me.Label131.AutoSize = True
        Me.Label131.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label131.ForeColor = System.Drawing.Color.Black
        Me.Label131.Location = New System.Drawing.Point(154, 275)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(327, 16)
        Me.Label131.TabIndex = 225
        Me.Label131.Text = "Setup your new Computers, Router, and Printers"
        '
        'Label130
        '
        Me.Label130.AutoSize = True
        Me.Label130.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label130.ForeColor = System.Drawing.Color.Black
        Me.Label130.Location = New System.Drawing.Point(64, 192)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(506, 32)
        Me.Label130.TabIndex = 224
        Me.Label130.Text = "Virus Removal | Data Transfer | DC Jack Repair | Repair Operating Systems" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "LCD Repairs | Keyboard Replacm" & _
    "ents | Motherboard Replacements"
        Me.Label130.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label129.ForeColor = System.Drawing.Color.Black
        Me.Label129.Location = New System.Drawing.Point(245, 126)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(145, 16)
        Me.Label129.TabIndex = 223
        Me.Label129.Text = "New and Refurbished"
        '
        'Label127
        '
        Me.Label127.AutoSize = True
        Me.Label127.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label127.ForeColor = System.Drawing.Color.Black
        Me.Label127.Location = New System.Drawing.Point(267, 471)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(102, 18)
        Me.Label127.TabIndex = 221
        Me.Label127.Text = "Data Backup"
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label126.ForeColor = System.Drawing.Color.Black
        Me.Label126.Location = New System.Drawing.Point(237, 400)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(158, 18)
        Me.Label126.TabIndex = 220
        Me.Label126.Text = "Computer Upgrades"
        '
        'Label122
        '
        Me.Label122.AutoSize = True
        Me.Label122.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label122.ForeColor = System.Drawing.Color.Black
        Me.Label122.Location = New System.Drawing.Point(237, 318)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(162, 18)
        Me.Label122.TabIndex = 219
        Me.Label122.Text = "We Sell Components"
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label121.ForeColor = System.Drawing.Color.Black
        Me.Label121.Location = New System.Drawing.Point(253, 251)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(131, 18)
        Me.Label121.TabIndex = 218
        Me.Label121.Text = "Computer Setup"
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label125.ForeColor = System.Drawing.Color.Black
        Me.Label125.Location = New System.Drawing.Point(250, 168)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(134, 18)
        Me.Label125.TabIndex = 217
        Me.Label125.Text = "Computer Repair"
        '
        'Label120
        '
        Me.Label120.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label120.Location = New System.Drawing.Point(18, 73)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(600, 1)
        Me.Label120.TabIndex = 216
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label123.ForeColor = System.Drawing.Color.Black
        Me.Label123.Location = New System.Drawing.Point(202, 102)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(232, 18)
        Me.Label123.TabIndex = 200
        Me.Label123.Text = "We Sell Desktops and Laptops"
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label124.ForeColor = System.Drawing.Color.Black
        Me.Label124.Location = New System.Drawing.Point(232, 26)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(173, 18)
        Me.Label124.TabIndex = 199
        Me.Label124.Text = "Computer Services"
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.White
        Me.Panel14.Controls.Add(Me.Label128)
        Me.Panel14.Controls.Add(Me.TextBox26)
        Me.Panel14.Controls.Add(Me.Label135)
        Me.Panel14.Location = New System.Drawing.Point(1909, 511)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(79, 22)
        Me.Panel14.TabIndex = 226
        Me.Panel14.Visible = False
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.ForeColor = System.Drawing.Color.Black
        Me.Label128.Location = New System.Drawing.Point(18, 525)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(157, 13)
        Me.Label128.TabIndex = 224
        Me.Label128.Text = "Notes saved automatically"
        '
        'TextBox26
        '
        Me.TextBox26.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox26.Location = New System.Drawing.Point(20, 73)
        Me.TextBox26.Multiline = True
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox26.Size = New System.Drawing.Size(597, 440)
        Me.TextBox26.TabIndex = 223
        '
        'Label135
        '
        Me.Label135.AutoSize = True
        Me.Label135.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label135.ForeColor = System.Drawing.Color.Black
        Me.Label135.Location = New System.Drawing.Point(289, 26)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(59, 18)
        Me.Label135.TabIndex = 199
        Me.Label135.Text = "Notes"
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.Color.White
        Me.Panel15.Controls.Add(Me.Label364)
        Me.Panel15.Controls.Add(Me.Label363)
        Me.Panel15.Controls.Add(Me.Label332)
        Me.Panel15.Controls.Add(Me.Label331)
        Me.Panel15.Controls.Add(Me.Label330)
        Me.Panel15.Controls.Add(Me.Label329)
        Me.Panel15.Controls.Add(Me.Label328)
        Me.Panel15.Controls.Add(Me.Label321)
        Me.Panel15.Controls.Add(Me.Button137)
        Me.Panel15.Controls.Add(Me.Label287)
        Me.Panel15.Controls.Add(Me.Label289)
        Me.Panel15.Controls.Add(Me.Label209)
        Me.Panel15.Controls.Add(Me.Label214)
        Me.Panel15.Controls.Add(Me.Label83)
        Me.Panel15.Controls.Add(Me.Label84)
        Me.Panel15.Controls.Add(Me.Label177)
        Me.Panel15.Controls.Add(Me.Label176)
        Me.Panel15.Controls.Add(Me.TextBox30)
        Me.Panel15.Controls.Add(Me.Label162)
        Me.Panel15.Controls.Add(Me.TextBox29)
        Me.Panel15.Controls.Add(Me.Button29)
        Me.Panel15.Controls.Add(Me.Button28)
        Me.Panel15.Controls.Add(Me.Button27)
        Me.Panel15.Controls.Add(Me.Label175)
        Me.Panel15.Controls.Add(Me.Label171)
        Me.Panel15.Controls.Add(Me.Label170)
        Me.Panel15.Controls.Add(Me.Label174)
        Me.Panel15.Controls.Add(Me.Label169)
        Me.Panel15.Controls.Add(Me.Label138)
        Me.Panel15.Controls.Add(Me.TextBox28)
        Me.Panel15.Controls.Add(Me.Label137)
        Me.Panel15.Controls.Add(Me.TextBox27)
        Me.Panel15.Controls.Add(Me.Label165)
        Me.Panel15.Controls.Add(Me.Label168)
        Me.Panel15.Controls.Add(Me.Label164)
        Me.Panel15.Controls.Add(Me.Label163)
        Me.Panel15.Controls.Add(Me.Label161)
        Me.Panel15.Controls.Add(Me.Label159)
        Me.Panel15.Controls.Add(Me.Label158)
        Me.Panel15.Controls.Add(Me.Label157)
        Me.Panel15.Controls.Add(Me.Label156)
        Me.Panel15.Controls.Add(Me.Label155)
        Me.Panel15.Controls.Add(Me.Label154)
        Me.Panel15.Controls.Add(Me.Label153)
        Me.Panel15.Controls.Add(Me.Label152)
        Me.Panel15.Controls.Add(Me.Label151)
        Me.Panel15.Controls.Add(Me.Label150)
        Me.Panel15.Controls.Add(Me.Label149)
        Me.Panel15.Controls.Add(Me.Label148)
        Me.Panel15.Controls.Add(Me.Label147)
        Me.Panel15.Controls.Add(Me.Label146)
        Me.Panel15.Controls.Add(Me.Label145)
        Me.Panel15.Controls.Add(Me.Label144)
        Me.Panel15.Controls.Add(Me.Label143)
        Me.Panel15.Controls.Add(Me.Label142)
        Me.Panel15.Controls.Add(Me.Label141)
        Me.Panel15.Controls.Add(Me.Button26)
        Me.Panel15.Controls.Add(Me.Label139)
        Me.Panel15.Location = New System.Drawing.Point(1909, 487)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(78, 21)
        Me.Panel15.TabIndex = 227
        Me.Panel15.Visible = False
        '
        'Label364
        '
        Me.Label364.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label364.ForeColor = System.Drawing.Color.Black
        Me.Label364.Location = New System.Drawing.Point(15, 455)
        Me.Label364.Name = "Label364"
        Me.Label364.Size = New System.Drawing.Size(178, 20)
        Me.Label364.TabIndex = 291
        Me.Label364.Text = "Battery:"
        Me.Label364.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label363
        '
        Me.Label363.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label363.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label363.ForeColor = System.Drawing.Color.Black
        Me.Label363.Location = New System.Drawing.Point(199, 455)
        Me.Label363.Name = "Label363"
        Me.Label363.Size = New System.Drawing.Size(153, 20)
        Me.Label363.TabIndex = 290
        Me.Label363.Text = "Create Battery Report"
        Me.Label363.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label332
        '
        Me.Label332.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label332.ForeColor = System.Drawing.Color.Black
        Me.Label332.Location = New System.Drawing.Point(842, 32)
        Me.Label332.Name = "Label332"
        Me.Label332.Size = New System.Drawing.Size(58, 13)
        Me.Label332.TabIndex = 289
        '
        'Label331
        '
        Me.Label331.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label331.ForeColor = System.Drawing.Color.Black
        Me.Label331.Location = New System.Drawing.Point(842, 15)
        Me.Label331.Name = "Label331"
        Me.Label331.Size = New System.Drawing.Size(58, 13)
        Me.Label331.TabIndex = 288
        '
        'Label330
        '
        Me.Label330.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label330.Location = New System.Drawing.Point(854, 404)
        Me.Label330.Name = "Label330"
        Me.Label330.Size = New System.Drawing.Size(58, 13)
        Me.Label330.TabIndex = 287
        '
        'Label329
        '
        Me.Label329.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label329.Location = New System.Drawing.Point(854, 385)
        Me.Label329.Name = "Label329"
        Me.Label329.Size = New System.Drawing.Size(58, 13)
        Me.Label329.TabIndex = 286
        '
        'Label328
        '
        Me.Label328.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label328.Location = New System.Drawing.Point(854, 367)
        Me.Label328.Name = "Label328"
        Me.Label328.Size = New System.Drawing.Size(58, 13)
        Me.Label328.TabIndex = 285
        '
        'Label321
        '
        Me.Label321.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label321.Location = New System.Drawing.Point(854, 349)
        Me.Label321.Name = "Label321"
        Me.Label321.Size = New System.Drawing.Size(58, 13)
        Me.Label321.TabIndex = 284
        '
        'Button137
        '
        Me.Button137.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button137.ForeColor = System.Drawing.Color.Black
        Me.Button137.Location = New System.Drawing.Point(418, 498)
        Me.Button137.Name = "Button137"
        Me.Button137.Size = New System.Drawing.Size(129, 35)
        Me.Button137.TabIndex = 269
        Me.Button137.Text = "Microsoft Catalog"
        Me.Button137.UseVisualStyleBackColor = True
        '
        'Label287
        '
        Me.Label287.BackColor = System.Drawing.Color.White
        Me.Label287.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label287.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label287.ForeColor = System.Drawing.Color.Black
        Me.Label287.Location = New System.Drawing.Point(199, 429)
        Me.Label287.Name = "Label287"
        Me.Label287.Size = New System.Drawing.Size(162, 20)
        Me.Label287.TabIndex = 282
        Me.Label287.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label289
        '
        Me.Label289.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label289.ForeColor = System.Drawing.Color.Black
        Me.Label289.Location = New System.Drawing.Point(15, 429)
        Me.Label289.Name = "Label289"
        Me.Label289.Size = New System.Drawing.Size(178, 20)
        Me.Label289.TabIndex = 281
        Me.Label289.Text = "Bootups:"
        Me.Label289.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label209
        '
        Me.Label209.BackColor = System.Drawing.Color.White
        Me.Label209.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label209.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label209.ForeColor = System.Drawing.Color.Black
        Me.Label209.Location = New System.Drawing.Point(199, 403)
        Me.Label209.Name = "Label209"
        Me.Label209.Size = New System.Drawing.Size(431, 20)
        Me.Label209.TabIndex = 280
        Me.Label209.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label214
        '
        Me.Label214.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label214.ForeColor = System.Drawing.Color.Black
        Me.Label214.Location = New System.Drawing.Point(15, 403)
        Me.Label214.Name = "Label214"
        Me.Label214.Size = New System.Drawing.Size(178, 20)
        Me.Label214.TabIndex = 279
        Me.Label214.Text = "Problems:"
        Me.Label214.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label83
        '
        Me.Label83.BackColor = System.Drawing.Color.White
        Me.Label83.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label83.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.ForeColor = System.Drawing.Color.Black
        Me.Label83.Location = New System.Drawing.Point(199, 377)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(431, 20)
        Me.Label83.TabIndex = 278
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label84
        '
        Me.Label84.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label84.ForeColor = System.Drawing.Color.Black
        Me.Label84.Location = New System.Drawing.Point(15, 377)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(178, 20)
        Me.Label84.TabIndex = 277
        Me.Label84.Text = "Up time:"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label177
        '
        Me.Label177.ForeColor = System.Drawing.Color.Black
        Me.Label177.Location = New System.Drawing.Point(820, 237)
        Me.Label177.Name = "Label177"
        Me.Label177.Size = New System.Drawing.Size(84, 20)
        Me.Label177.TabIndex = 276
        Me.Label177.Text = "CPU 32/64:"
        Me.Label177.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label176
        '
        Me.Label176.ForeColor = System.Drawing.Color.Black
        Me.Label176.Location = New System.Drawing.Point(713, 177)
        Me.Label176.Name = "Label176"
        Me.Label176.Size = New System.Drawing.Size(105, 20)
        Me.Label176.TabIndex = 273
        Me.Label176.Text = "C Drive Free:"
        Me.Label176.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox30
        '
        Me.TextBox30.Location = New System.Drawing.Point(857, 208)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(159, 21)
        Me.TextBox30.TabIndex = 272
        Me.TextBox30.TabStop = False
        '
        'Label162
        '
        Me.Label162.ForeColor = System.Drawing.Color.Black
        Me.Label162.Location = New System.Drawing.Point(719, 150)
        Me.Label162.Name = "Label162"
        Me.Label162.Size = New System.Drawing.Size(99, 20)
        Me.Label162.TabIndex = 271
        Me.Label162.Text = "C Drive Info:"
        Me.Label162.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(857, 181)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(159, 21)
        Me.TextBox29.TabIndex = 270
        Me.TextBox29.TabStop = False
        '
        'Button29
        '
        Me.Button29.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button29.ForeColor = System.Drawing.Color.Black
        Me.Button29.Location = New System.Drawing.Point(283, 498)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(129, 35)
        Me.Button29.TabIndex = 268
        Me.Button29.Text = "Device Manager"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button28.ForeColor = System.Drawing.Color.Black
        Me.Button28.Location = New System.Drawing.Point(148, 498)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(129, 35)
        Me.Button28.TabIndex = 267
        Me.Button28.Text = "System Info"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Enabled = False
        Me.Button27.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button27.ForeColor = System.Drawing.Color.Black
        Me.Button27.Location = New System.Drawing.Point(13, 498)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(129, 35)
        Me.Button27.TabIndex = 266
        Me.Button27.Text = "Options"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Label175
        '
        Me.Label175.BackColor = System.Drawing.Color.White
        Me.Label175.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label175.ForeColor = System.Drawing.Color.Black
        Me.Label175.Location = New System.Drawing.Point(199, 325)
        Me.Label175.Name = "Label175"
        Me.Label175.Size = New System.Drawing.Size(431, 20)
        Me.Label175.TabIndex = 265
        Me.Label175.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label171
        '
        Me.Label171.BackColor = System.Drawing.Color.White
        Me.Label171.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label171.ForeColor = System.Drawing.Color.Black
        Me.Label171.Location = New System.Drawing.Point(199, 301)
        Me.Label171.Name = "Label171"
        Me.Label171.Size = New System.Drawing.Size(431, 20)
        Me.Label171.TabIndex = 261
        Me.Label171.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label170
        '
        Me.Label170.BackColor = System.Drawing.Color.White
        Me.Label170.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label170.ForeColor = System.Drawing.Color.Black
        Me.Label170.Location = New System.Drawing.Point(199, 277)
        Me.Label170.Name = "Label170"
        Me.Label170.Size = New System.Drawing.Size(431, 20)
        Me.Label170.TabIndex = 260
        Me.Label170.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label174
        '
        Me.Label174.BackColor = System.Drawing.Color.White
        Me.Label174.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label174.ForeColor = System.Drawing.Color.Black
        Me.Label174.Location = New System.Drawing.Point(199, 351)
        Me.Label174.Name = "Label174"
        Me.Label174.Size = New System.Drawing.Size(431, 20)
        Me.Label174.TabIndex = 264
        Me.Label174.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label169
        '
        Me.Label169.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label169.ForeColor = System.Drawing.Color.Black
        Me.Label169.Location = New System.Drawing.Point(15, 325)
        Me.Label169.Name = "Label169"
        Me.Label169.Size = New System.Drawing.Size(178, 20)
        Me.Label169.TabIndex = 259
        Me.Label169.Text = "System Type:"
        Me.Label169.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label138
        '
        Me.Label138.ForeColor = System.Drawing.Color.Black
        Me.Label138.Location = New System.Drawing.Point(738, 123)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(81, 20)
        Me.Label138.TabIndex = 231
        Me.Label138.Text = "DVD Info:"
        Me.Label138.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(857, 154)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(159, 21)
        Me.TextBox28.TabIndex = 230
        Me.TextBox28.TabStop = False
        '
        'Label137
        '
        Me.Label137.ForeColor = System.Drawing.Color.Black
        Me.Label137.Location = New System.Drawing.Point(738, 96)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(82, 20)
        Me.Label137.TabIndex = 229
        Me.Label137.Text = "RAM Size:"
        Me.Label137.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(856, 127)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(159, 21)
        Me.TextBox27.TabIndex = 228
        Me.TextBox27.TabStop = False
        '
        'Label165
        '
        Me.Label165.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label165.ForeColor = System.Drawing.Color.Black
        Me.Label165.Location = New System.Drawing.Point(15, 301)
        Me.Label165.Name = "Label165"
        Me.Label165.Size = New System.Drawing.Size(178, 20)
        Me.Label165.TabIndex = 255
        Me.Label165.Text = "Network Adapter:"
        Me.Label165.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label168
        '
        Me.Label168.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label168.ForeColor = System.Drawing.Color.Black
        Me.Label168.Location = New System.Drawing.Point(15, 351)
        Me.Label168.Name = "Label168"
        Me.Label168.Size = New System.Drawing.Size(178, 20)
        Me.Label168.TabIndex = 258
        Me.Label168.Text = "Monitor:"
        Me.Label168.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label164
        '
        Me.Label164.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label164.ForeColor = System.Drawing.Color.Black
        Me.Label164.Location = New System.Drawing.Point(15, 277)
        Me.Label164.Name = "Label164"
        Me.Label164.Size = New System.Drawing.Size(178, 20)
        Me.Label164.TabIndex = 254
        Me.Label164.Text = "Network Adapter:"
        Me.Label164.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label163
        '
        Me.Label163.BackColor = System.Drawing.Color.White
        Me.Label163.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label163.ForeColor = System.Drawing.Color.Black
        Me.Label163.Location = New System.Drawing.Point(199, 253)
        Me.Label163.Name = "Label163"
        Me.Label163.Size = New System.Drawing.Size(431, 20)
        Me.Label163.TabIndex = 253
        Me.Label163.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label161
        '
        Me.Label161.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label161.ForeColor = System.Drawing.Color.Black
        Me.Label161.Location = New System.Drawing.Point(15, 253)
        Me.Label161.Name = "Label161"
        Me.Label161.Size = New System.Drawing.Size(178, 20)
        Me.Label161.TabIndex = 251
        Me.Label161.Text = "Video Adapter:"
        Me.Label161.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label159
        '
        Me.Label159.BackColor = System.Drawing.Color.White
        Me.Label159.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label159.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label159.ForeColor = System.Drawing.Color.Black
        Me.Label159.Location = New System.Drawing.Point(199, 229)
        Me.Label159.Name = "Label159"
        Me.Label159.Size = New System.Drawing.Size(431, 20)
        Me.Label159.TabIndex = 249
        Me.Label159.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label158
        '
        Me.Label158.AutoSize = True
        Me.Label158.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label158.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label158.ForeColor = System.Drawing.Color.Black
        Me.Label158.Location = New System.Drawing.Point(112, 231)
        Me.Label158.Name = "Label158"
        Me.Label158.Size = New System.Drawing.Size(81, 16)
        Me.Label158.TabIndex = 248
        Me.Label158.Text = "Hard Drive:"
        Me.Label158.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label157
        '
        Me.Label157.BackColor = System.Drawing.Color.White
        Me.Label157.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label157.ForeColor = System.Drawing.Color.Black
        Me.Label157.Location = New System.Drawing.Point(199, 205)
        Me.Label157.Name = "Label157"
        Me.Label157.Size = New System.Drawing.Size(431, 20)
        Me.Label157.TabIndex = 247
        Me.Label157.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label156
        '
        Me.Label156.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label156.ForeColor = System.Drawing.Color.Black
        Me.Label156.Location = New System.Drawing.Point(15, 205)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(178, 20)
        Me.Label156.TabIndex = 246
        Me.Label156.Text = "DVD/CD:"
        Me.Label156.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label155
        '
        Me.Label155.BackColor = System.Drawing.Color.White
        Me.Label155.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label155.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label155.ForeColor = System.Drawing.Color.Black
        Me.Label155.Location = New System.Drawing.Point(199, 181)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(431, 20)
        Me.Label155.TabIndex = 245
        Me.Label155.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label154
        '
        Me.Label154.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label154.ForeColor = System.Drawing.Color.Black
        Me.Label154.Location = New System.Drawing.Point(15, 181)
        Me.Label154.Name = "Label154"
        Me.Label154.Size = New System.Drawing.Size(178, 20)
        Me.Label154.TabIndex = 244
        Me.Label154.Text = "RAM:"
        Me.Label154.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label153
        '
        Me.Label153.BackColor = System.Drawing.Color.White
        Me.Label153.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label153.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label153.ForeColor = System.Drawing.Color.Black
        Me.Label153.Location = New System.Drawing.Point(199, 157)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(431, 20)
        Me.Label153.TabIndex = 243
        Me.Label153.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label152
        '
        Me.Label152.BackColor = System.Drawing.Color.White
        Me.Label152.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label152.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label152.ForeColor = System.Drawing.Color.Black
        Me.Label152.Location = New System.Drawing.Point(15, 157)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(178, 20)
        Me.Label152.TabIndex = 242
        Me.Label152.Text = "Motherboard:"
        Me.Label152.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label151
        '
        Me.Label151.BackColor = System.Drawing.Color.White
        Me.Label151.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label151.ForeColor = System.Drawing.Color.Black
        Me.Label151.Location = New System.Drawing.Point(199, 133)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(431, 20)
        Me.Label151.TabIndex = 241
        Me.Label151.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label150
        '
        Me.Label150.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label150.ForeColor = System.Drawing.Color.Black
        Me.Label150.Location = New System.Drawing.Point(15, 133)
        Me.Label150.Name = "Label150"
        Me.Label150.Size = New System.Drawing.Size(178, 20)
        Me.Label150.TabIndex = 240
        Me.Label150.Text = "CPU:"
        Me.Label150.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label149
        '
        Me.Label149.BackColor = System.Drawing.Color.White
        Me.Label149.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label149.ForeColor = System.Drawing.Color.Black
        Me.Label149.Location = New System.Drawing.Point(199, 109)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(431, 20)
        Me.Label149.TabIndex = 239
        Me.Label149.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label148
        '
        Me.Label148.BackColor = System.Drawing.Color.White
        Me.Label148.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label148.ForeColor = System.Drawing.Color.Black
        Me.Label148.Location = New System.Drawing.Point(15, 109)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(178, 20)
        Me.Label148.TabIndex = 238
        Me.Label148.Text = "BIOS Vendor:"
        Me.Label148.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label147
        '
        Me.Label147.BackColor = System.Drawing.Color.White
        Me.Label147.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label147.ForeColor = System.Drawing.Color.Black
        Me.Label147.Location = New System.Drawing.Point(199, 85)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(431, 20)
        Me.Label147.TabIndex = 237
        Me.Label147.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label146
        '
        Me.Label146.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label146.ForeColor = System.Drawing.Color.Black
        Me.Label146.Location = New System.Drawing.Point(15, 85)
        Me.Label146.Name = "Label146"
        Me.Label146.Size = New System.Drawing.Size(178, 20)
        Me.Label146.TabIndex = 236
        Me.Label146.Text = "BIOS Version:"
        Me.Label146.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label145
        '
        Me.Label145.BackColor = System.Drawing.Color.White
        Me.Label145.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label145.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label145.ForeColor = System.Drawing.Color.Black
        Me.Label145.Location = New System.Drawing.Point(199, 63)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(431, 20)
        Me.Label145.TabIndex = 235
        Me.Label145.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label144
        '
        Me.Label144.BackColor = System.Drawing.Color.White
        Me.Label144.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label144.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label144.ForeColor = System.Drawing.Color.Black
        Me.Label144.Location = New System.Drawing.Point(15, 61)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(178, 20)
        Me.Label144.TabIndex = 234
        Me.Label144.Text = "System SKU:"
        Me.Label144.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label143
        '
        Me.Label143.BackColor = System.Drawing.Color.White
    End Sub
End Class
