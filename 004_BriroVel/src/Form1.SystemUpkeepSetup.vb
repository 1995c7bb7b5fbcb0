Imports Microsoft.WindowsAPICodePack.Dialogs

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Errors are suppressed for the whole tick. A missing settings file or a failed file check
    ''' falls through without stopping the timer.
    ''' </summary>
    Private Sub Timer18_Tick(sender As Object, e As EventArgs) Handles Timer18.Tick
        On Error Resume Next
        ' DUL2 is the disk utility the user saved. Every branch below decides which second
        ' launcher Button64 offers.
        TextBox53.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
        ' Check Software and PC
        If TextBox53.Text = "C:\Program Files\Piriform\CCleaner 7\CCleaner.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf TextBox53.Text = "C:\Program Files\CCleaner\CCleaner64.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf TextBox53.Text = "C:\Program Files\CCleaner\CCleaner.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf TextBox53.Text = "C:\Program Files\CCleaner x64\CCleaner64.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf TextBox53.Text = "C:\Program Files (x86)\CCleaner x64\CCleaner64.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf TextBox53.Text = "C:\Program Files\CCleaner x64\CCleaner.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf TextBox53.Text = "C:\Program Files (x86)\CCleaner x64\CCleaner.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf TextBox53.Text = "C:\Program Files\CCleaner-Portable\CCleaner64.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf TextBox53.Text = "C:\Program Files\CCleaner-Portable\CCleaner.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf TextBox53.Text = "C:\Program Files (x86)\CCleaner-Portable\CCleaner.exe" Then
            TextBox32.Text = "ms-settings:storagesense"
            Button64.Text = "Run Disk Cleanup"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files\Piriform\CCleaner 7\CCleaner.exe") Then
            TextBox32.Text = "C:\Program Files\Piriform\CCleaner 7\CCleaner.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files\CCleaner\CCleaner64.exe") Then
            TextBox32.Text = "C:\Program Files\CCleaner\CCleaner64.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files\CCleaner\CCleaner.exe") Then
            TextBox32.Text = "C:\Program Files\CCleaner\CCleaner.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files\CCleaner x64\CCleaner64.exe") Then
            TextBox32.Text = "C:\Program Files\CCleaner x64\CCleaner64.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files (x86)\CCleaner x64\CCleaner64.exe") Then
            TextBox32.Text = "C:\Program Files (x86)\CCleaner x64\CCleaner64.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files\CCleaner x64\CCleaner.exe") Then
            TextBox32.Text = "C:\Program Files\CCleaner x64\CCleaner.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files (x86)\CCleaner x64\CCleaner.exe") Then
            TextBox32.Text = "C:\Program Files (x86)\CCleaner x64\CCleaner.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files\CCleaner-Portable\CCleaner64.exe") Then
            TextBox32.Text = "C:\Program Files\CCleaner-Portable\CCleaner64.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files\CCleaner-Portable\CCleaner.exe") Then
            TextBox32.Text = "C:\Program Files\CCleaner-Portable\CCleaner.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files (x86)\CCleaner-Portable\CCleaner.exe") Then
            TextBox32.Text = "C:\Program Files (x86)\CCleaner-Portable\CCleaner.exe"
            Button64.Text = "Run CCleaner"
            Button64.Visible = True
            Panel35.Size = New Size(615, 90)
            Label212.Location = New Point(215, 35)
            Label218.Location = New Point(403, 35)
        Else
            Button64.Text = "Run CCleaner"
            Button64.Visible = False
            Panel35.Size = New Size(615, 51)
            Label212.Location = New Point(215, 15)
            Label218.Location = New Point(403, 15)
        End If


    End Sub
    ''' <summary>
    ''' Both branches start the tool before changing anything, so a failed launch goes to the Catch,
    ''' and neither the date nor the colours are updated.
    ''' </summary>
    Private Sub Button64_Click(sender As Object, e As EventArgs) Handles Button64.Click
        Try
            If Button64.Text = "Run Disk Cleanup" Then
                Process.Start(TextBox32.Text)
                Dim FormWidth = Me.Width
                Form2.Show()
                Form2.Location = New Point(Location.X + FormWidth, Location.Y)
                Form3.Close()
                Form4.Close()
                Form5.Close()
                Form6.Close()
                Form7.Close()
                Form8.Close()
                Form12.Close()
                ' Date.Today becomes a string through VB's implicit conversion, so the stored date
                ' follows the current culture's short date format. Any code that reads CLEANER
                ' back must parse it the same way.
                WritePrivateProfileString("MAIN", "CLEANER", Date.Today, TextBox2.Text)
                Button60.FlatStyle = FlatStyle.Flat
                Button60.BackColor = Color.FromArgb(196, 232, 212)
                Button60.ForeColor = Color.Black
                Button60.FlatAppearance.BorderColor = Color.Blue
                Button64.FlatStyle = FlatStyle.Flat
                Button64.BackColor = Color.FromArgb(196, 232, 212)
                Button64.ForeColor = Color.Black
                Button64.FlatAppearance.BorderColor = Color.Green
                Panel35.BackColor = Color.Green
                Label212.BackColor = Color.Green
                Label218.BackColor = Color.Green
                Label212.ForeColor = Color.White
                Label218.ForeColor = Color.White
                Label218.Text = " Last Run: Today"
                Label218.TextAlign = ContentAlignment.MiddleRight
            Else
                Process.Start(TextBox32.Text)
                ' The CCleaner 7 install gets Form12 and every other path gets Form8. Each branch
                ' closes the other side forms, so only one shows at a time.
                If TextBox32.Text = "C:\Program Files\Piriform\CCleaner 7\CCleaner.exe" Then
                    Dim FormWidth = Me.Width
                    ' The side form is placed against the main form's right edge. For example, a
                    ' main form at X=100 that is 900 wide puts it at X=1000.
                    Form12.Show()
                    Form12.Location = New Point(Location.X + FormWidth, Location.Y)
                    Form2.Close()
                    Form3.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                Else
                    Dim FormWidth = Me.Width
                    Form8.Show()
                    Form8.Location = New Point(Location.X + FormWidth, Location.Y)
                    Form2.Close()
                    Form3.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form12.Close()
                End If
                WritePrivateProfileString("MAIN", "CLEANER", Date.Today, TextBox2.Text)
                Panel35.BackColor = Color.Green
                Label212.BackColor = Color.Green
                Label218.BackColor = Color.Green
                Label212.ForeColor = Color.White
                Label218.ForeColor = Color.White
                Label218.Text = " Last Run: Today"
                Label218.TextAlign = ContentAlignment.MiddleRight
            End If
        Catch ex As Exception
            MessageBox.Show("Error opening Disk Cleanup Software.", "BriroVel")
        End Try
    End Sub

    ''' <summary>
    ''' The setup panel Panel23 opens over Panel21, which stays disabled while it is shown.
    ''' </summary>
    Private Sub Button40_Click_1(sender As Object, e As EventArgs) Handles Button40.Click
        Panel21.Enabled = False

        ' Setting TextBox33–35 below fires their TextChanged handlers whenever the text differs.
        ' Those handlers write the value back to the settings file and re-enable the matching run
        ' button, so a non-empty DSL2 or AVL2 re-enables Button61 or Button62 even after the lines
        ' above disabled it.
        Dim AD1 = ReadINI("MAIN", "DUL2", TextBox2.Text)
        If AD1 = "" Then
            Button60.Enabled = False
            Button61.Enabled = False
            Button62.Enabled = False
            TextBox33.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
            TextBox34.Text = ReadINI("MAIN", "DSL2", TextBox2.Text)
            TextBox35.Text = ReadINI("MAIN", "AVL2", TextBox2.Text)
            Panel23.Visible = True
            Panel23.Location = New Point(174, 257)
            Panel23.Size = New Size(652, 354)
        ElseIf AD1 = "None" Then
            Button60.Enabled = False
            Button61.Enabled = False
            Button62.Enabled = False
            TextBox33.Text = ""
            TextBox34.Text = ""
            TextBox35.Text = ""
            Panel23.Visible = True
            Panel23.Location = New Point(174, 257)
            Panel23.Size = New Size(652, 354)
        Else

            TextBox33.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
            TextBox34.Text = ReadINI("MAIN", "DSL2", TextBox2.Text)
            TextBox35.Text = ReadINI("MAIN", "AVL2", TextBox2.Text)
            Panel23.Visible = True
            Panel23.Location = New Point(174, 257)
            Panel23.Size = New Size(652, 354)
        End If
        Form2.Close()
        Form3.Close()
        Form4.Close()
        Form5.Close()
        Form6.Close()
        Form7.Close()
        Form8.Close()
    End Sub

    Private Sub Button68_Click(sender As Object, e As EventArgs) Handles Button68.Click
        TextBox34.Text = ""
    End Sub

    Private Sub Button67_Click(sender As Object, e As EventArgs) Handles Button67.Click
        TextBox33.Text = ""
    End Sub

    Private Sub Button69_Click(sender As Object, e As EventArgs) Handles Button69.Click
        TextBox35.Text = ""
    End Sub

    Private Sub Button70_Click(sender As Object, e As EventArgs) Handles Button70.Click
        Dim dialog As New CommonOpenFileDialog()
        dialog.Title = "Select a file"
        dialog.InitialDirectory = "C:\"
        dialog.Filters.Add(New CommonFileDialogFilter("All files", "*.*"))
        If dialog.ShowDialog() = CommonFileDialogResult.Ok Then
            TextBox33.Text = dialog.FileName
        End If
    End Sub

    Private Sub Button71_Click(sender As Object, e As EventArgs) Handles Button71.Click
        Dim dialog As New CommonOpenFileDialog()
        dialog.Title = "Select a file"
        dialog.InitialDirectory = "C:\"
        dialog.Filters.Add(New CommonFileDialogFilter("All files", "*.*"))
        If dialog.ShowDialog() = CommonFileDialogResult.Ok Then
            TextBox34.Text = dialog.FileName
        End If
    End Sub

    Private Sub Button73_Click(sender As Object, e As EventArgs) Handles Button73.Click
        Dim dialog As New CommonOpenFileDialog()
        dialog.Title = "Select a file"
        dialog.InitialDirectory = "C:\"
        dialog.Filters.Add(New CommonFileDialogFilter("All files", "*.*"))
        If dialog.ShowDialog() = CommonFileDialogResult.Ok Then
            TextBox35.Text = dialog.FileName
        End If
    End Sub
    ''' <summary>
    ''' Every keystroke saves at once, so the settings file always matches the box. Any programmatic
    ''' assignment, including "Scanning...", is saved as well.
    ''' </summary>
    Private Sub TextBox33_TextChanged(sender As Object, e As EventArgs) Handles TextBox33.TextChanged
        WritePrivateProfileString("MAIN", "DUL2", TextBox33.Text, TextBox2.Text)
        If TextBox33.Text = "" Then
            Button60.Enabled = False
        Else
            Button60.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' An empty defragment path also collapses Panel36 and hides Button114. This keeps it on the
    ''' same 51-high layout as Panel35 when there is no button row.
    ''' </summary>
    Private Sub TextBox34_TextChanged(sender As Object, e As EventArgs) Handles TextBox34.TextChanged
        WritePrivateProfileString("MAIN", "DSL2", TextBox34.Text, TextBox2.Text)
        If TextBox34.Text = "" Then
            Button61.Enabled = False
            Panel36.Size = New Size(615, 51)
            Label213.Location = New Point(215, 15)
            Label219.Location = New Point(403, 15)
            Button114.Visible = False
        Else
            Button61.Enabled = True
        End If
    End Sub

    Private Sub TextBox35_TextChanged(sender As Object, e As EventArgs) Handles TextBox35.TextChanged
        WritePrivateProfileString("MAIN", "AVL2", TextBox35.Text, TextBox2.Text)
        WritePrivateProfileString("MAIN", "DSL2", TextBox34.Text, TextBox2.Text)
        If TextBox35.Text = "" Then
            Button62.Enabled = False
        Else
            Button62.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The scan writes "Scanning.." to all three keys through TextChanged before any result
    ''' arrives. Closing mid-scan leaves that text saved.
    ''' </summary>
    Private Sub Button66_Click(sender As Object, e As EventArgs) Handles Button66.Click
        TextBox33.Text = "Scanning..."
        TextBox34.Text = "Scanning..."
        TextBox35.Text = "Scanning..."
        ' The boxes and their browse, clear and default buttons are disabled so the background
        ' result cannot race a user edit.
        TextBox33.Enabled = False
        TextBox34.Enabled = False
        TextBox35.Enabled = False
        Button65.Enabled = False
        Button66.Enabled = False
        Button67.Enabled = False
        Button70.Enabled = False
        Button68.Enabled = False
        Button71.Enabled = False
        Button69.Enabled = False
        Button73.Enabled = False
        ' The file search runs off the UI thread, so the form stays responsive while both Program
        ' Files trees are walked.
        Task.Run(Sub()

                     ' The sets compare names ignoring case, so "avastui.EXE" matches
                     ' "AvastUI.exe". Despite its name, AV holds the defragment tools, and its
                     ' result goes to TextBox33 (DUL2).
                     Dim AV As HashSet(Of String) = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "DiskDefrag.exe",
            "ultradefrag.exe",
            "SmartDefrag.exe",
            "Defraggler64.exe",
            "Defraggler.exe",
            "PerfectDisk.exe"
        }

                     Dim Sec As HashSet(Of String) = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "VPC32.exe",
            "SymCorpUI.exe",
            "a2start.exe",
            "sbamui.exe",
            "egui.exe",
            "McUICnt.exe",
            "seccenter.exe",
            "avp.exe",
            "starter.exe",
            "ShorcutLauncher.exe",
            "uiStub.exe",
            "avcenter.exe",
            "AvastUI.exe",
            "avgui.exe",
            "PccNT.exe",
            "trigger.exe",
            "fs_ui_32.exe",
            "iptray.exe",
            "SophosUI.exe",
            "WRSA.exe",
            "mbam.exe",
            "SUPERAntiSpyware.exe",
            "EPConsole.exe",
            "NortonUI.exe",
            "mc-launch.exe"
        }
                     ' Only these two fixed roots are searched. Tools installed on other drives or
                     ' under other folders are not found.
                     Dim ProgFiles = {"C:\Program Files", "C:\Program Files (x86)"}
                     Dim AVP = FindExecutable(AV, ProgFiles)
                     Dim SecP = FindExecutable(Sec, ProgFiles)

                     ' Controls may only be touched on the UI thread, so the results are
                     ' marshalled back with Invoke before they are assigned.
                     Invoke(Sub()

                                TextBox33.Text = AVP
                                ' The defragmenter is never scanned for. The Windows tool name is
                                ' always used.
                                TextBox34.Text = ("dfrgui.exe")
                                TextBox35.Text = SecP
                                ' With the results in, the boxes and buttons are the user's again.
                                For Each c As Control In {TextBox33, TextBox34, TextBox35, Button65, Button66, Button67, Button70, Button68, Button71, Button69, Button73} : c.Enabled = True : Next
                            End Sub)
                 End Sub)

    End Sub

    ''' <summary>
    ''' Each prompt is independent, so the user can accept any subset. Each accepted default is
    ''' saved immediately through the TextChanged handlers.
    ''' </summary>
    Private Sub Button65_Click(sender As Object, e As EventArgs) Handles Button65.Click
        On Error Resume Next
        Select Case (MsgBox("Set Disk Utility Default Location?", MsgBoxStyle.YesNo, "BriroVel"))
            Case MsgBoxResult.No
            Case MsgBoxResult.Yes
                ' The defaults are a settings URI, a bare executable name and a protocol URI. The
                ' launch code passes them to Process.Start, which accepts all three.
                TextBox33.Text = "ms-settings:storagesense"
        End Select
        Select Case (MsgBox("Set Disk Defragment Default Location?", MsgBoxStyle.YesNo, "BriroVel"))
            Case MsgBoxResult.No
            Case MsgBoxResult.Yes
                TextBox34.Text = "dfrgui.exe"
        End Select
        Select Case (MsgBox("Set Security Location Default Location?", MsgBoxStyle.YesNo, "BriroVel"))
            Case MsgBoxResult.No
                Exit Sub
            Case MsgBoxResult.Yes
                TextBox35.Text = "windowsdefender:"
        End Select
    End Sub

    ''' <summary>
    ''' Button161's handler runs first, so the panel changes below take precedence over anything it
    ''' sets on the same controls.
    ''' </summary>
    Private Sub Button63_Click(sender As Object, e As EventArgs) Handles Button63.Click
        Button161_Click(Button161, EventArgs.Empty)
        Panel17.Enabled = False
        Panel27.Visible = False
        Panel26.Visible = False
        Panel18.Visible = False
        Panel20.Visible = False
        Panel24.Visible = True
        Panel24.Location = New Point(175, 120)
        Panel24.Size = New Size(652, 495)
        ' Focus goes to the list, and these buttons are removed from tab order so Tab stays inside
        ' the panel's list.
        ListBox2.Select()
        Button155.TabStop = False
        Button162.TabStop = False
        Button146.TabStop = False
        Button168.TabStop = False

    End Sub

    Private Sub Button79_Click(sender As Object, e As EventArgs) Handles Button79.Click
        Try
            ' If Shell throws because control.exe cannot start, the Settings network page is
            ' opened instead.
            Shell("control.exe /name Microsoft.NetworkAndSharingCenter", AppWinStyle.NormalFocus)
        Catch ex As Exception
            Process.Start("ms-settings:network")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first file in the subfolders of the roots whose name is in names, or "" when
    ''' there is none. A folder that cannot be read is skipped.
    ''' </summary>
    Private Function FindExecutable(names As HashSet(Of String), roots As String()) As String
        For Each root In roots.Where(AddressOf IO.Directory.Exists)
            For Each folder In IO.Directory.GetDirectories(root)
                Try
                    For Each candidate In IO.Directory.EnumerateFiles(folder, "*.exe", IO.SearchOption.AllDirectories)
                        If names.Contains(IO.Path.GetFileName(candidate)) Then Return candidate
                    Next
                Catch
                End Try
            Next
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Refresh on the Wi-Fi Password Viewer: lists the Wi-Fi profiles saved on this PC, as netsh
    ''' reports them ("All User Profile : name"), in ListBox2.
    ''' </summary>
    Private Sub Button161_Click(sender As Object, e As EventArgs) Handles Button161.Click
        ListBox2.Items.Clear()
        Dim Prophet As New Process
        Prophet.StartInfo.FileName = "netsh.exe"
        Prophet.StartInfo.Arguments = "wlan show profiles"
        Prophet.StartInfo.UseShellExecute = False
        Prophet.StartInfo.RedirectStandardOutput = True
        Prophet.StartInfo.CreateNoWindow = True
        Prophet.Start()
        For Each line In Prophet.StandardOutput.ReadToEnd().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If line.Contains("All User Profile") Then ListBox2.Items.Add(line.Substring(line.IndexOf(":"c) + 1).Trim())
        Next
        Prophet.WaitForExit()
    End Sub
End Class
