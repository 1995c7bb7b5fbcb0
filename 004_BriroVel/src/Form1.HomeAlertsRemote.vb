' Checks a remote update host for release, beta, alert and data-change texts, compares them with
' values kept in local INI files, and reflects the result in the form's controls. Timer2 and
' Timer3 poll reachability of the host and store the outcome as text in TextBox8 and Label260, and
' the other handlers read that text before doing network work or opening the remote tool. Button2
' handles version and alert checks, while Button5 and Button8 detect server-side data changes and
' refresh the local data INI through the Button6, Timer4 and Timer5 chain. The navigation handlers
' for Label2, Label4 and Label14 each show one content panel, hide the rest and restyle the side
' labels for the active theme.
Imports System.Drawing.Imaging
Imports System.Security.Principal
Imports System.Management
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Windows.Forms.ListViewItem

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes version, beta, alert and file-size texts from the host and then decides whether to
    ''' start the upgrade path, enable the beta button and flag an unread alert. Timer1 calls it
    ''' once and Timer2 calls it after each successful reachability check.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        On Error Resume Next
        ' Nothing runs unless the last connectivity check wrote exactly "online"; Timer2 and
        ' Timer3 write "offonline" when the host is unreachable.
        If TextBox8.Text = "online" Then
            On Error Resume Next
            Dim versionAddress As String = "https://www.updates.example/download/ixrorio/ixrorio13/version.txt"
            Dim versionClient As New WebClient()
            ' Under On Error Resume Next a failed download skips only the failing statement, so
            ' the matching text box keeps its previous value and the rest of the method still
            ' runs.
            Dim versionText As String = versionClient.DownloadString(versionAddress)
            TextBox6.Text = versionText
            Dim betaAddress As String = "https://www.updates.example/download/ixrorio/ixrorio13/betaversion.txt"
            Dim betaClient As New WebClient()
            Dim betaText As String = betaClient.DownloadString(betaAddress)
            TextBox7.Text = betaText
            Dim messageAddress As String = "https://www.updates.example/download/ixrorio/ixrorio13/messagerelease.txt"
            Dim messageClient As New WebClient()
            Dim messageText As String = messageClient.DownloadString(messageAddress)
            TextBox10.Text = messageText

            Dim fileSizeAddress As String = "https://www.updates.example/download/ixrorio/ixrorio13/ixrorio_filesize.txt"
            Dim fileSizeClient As New WebClient()
            Dim fileSizeText As String = messageClient.DownloadString(fileSizeAddress)
            TextBox45.Text = fileSizeText

            Dim betaFileSizeAddress As String = "https://www.updates.example/download/ixrorio/ixrorio13/ixrorio_beta_filesize.txt"
            Dim betaFileSizeClient As New WebClient()
            Dim betaFileSizeText As String = messageClient.DownloadString(betaFileSizeAddress)
            TextBox44.Text = betaFileSizeText
            versionClient.Dispose()
            betaClient.Dispose()
            messageClient.Dispose()
            fileSizeClient.Dispose()
            betaFileSizeClient.Dispose()

            ' TextBox9 holds the alert text the user last acknowledged, read from the INI file
            ' whose path is in TextBox2.
            TextBox9.Text = ReadINI("MAIN", "MESSAGERELEASE", TextBox2.Text)
            ' When no acknowledged alert is stored yet, the current server message is saved as
            ' acknowledged, so the alert is not flagged on the first run.
            If TextBox9.Text = "None" Then
                WritePrivateProfileString("MAIN", "MESSAGERELEASE", TextBox10.Text, TextBox2.Text)
                TextBox9.Text = TextBox10.Text
            End If
            ' The automatic upgrade check runs only while TextBox49 reads "1".
            If TextBox49.Text = "1" Then
                If IsNewerVersion(TextBox6.Text, TextBox4.Text) Then
                    ' The numeric add turns "1" into 2, so later refreshes in the same session
                    ' skip the upgrade block and cannot trigger it again.
                    TextBox49.Text = TextBox49.Text + 1
                    WritePrivateProfileString("MAIN", "UPGRADE", "1", TextBox2.Text)
                    WritePrivateProfileString("MAIN", "PCSBUILD", TextBox6.Text, TextBox2.Text)
                    ' The newer build number is written to the INI file before control passes to
                    ' Button46's handler.
                    Button46_Click(Button46, EventArgs.Empty)
                Else
                    Button3.Visible = False
                    Label24.Text = "Your version is the latest!"
                End If

            End If

            ' Button47 is enabled only when the server beta version in TextBox7 is newer than the
            ' local beta version in TextBox5. If TextBox7 kept its old value after a failed
            ' download, this repeats the previous result.
            If IsNewerVersion(TextBox7.Text, TextBox5.Text) Then
                Button47.Enabled = True
            Else
                Button47.Enabled = False
            End If

            ' An alert counts as read when the acknowledged text matches the server text. Any
            ' difference, including a changed message, marks a new alert.
            If TextBox9.Text = TextBox10.Text Then
                ' The Button115 caption names the theme it would switch to, so "Light Mode" means
                ' the dark colours are active.
                If Button115.Text = "Light Mode" Then
                    Label4.BackColor = Color.FromArgb(54, 54, 54)
                    Label4.ForeColor = Color.White
                    Label4.Text = "  Alert"
                Else
                    Label4.BackColor = SystemColors.Control
                    Label4.ForeColor = Color.Black
                    Label4.Text = "  Alert"
                End If
            Else
                ' Red is the unread-alert marker. The navigation handlers test for Color.Red and
                ' leave Label4 alone, so the highlight survives switching panels.
                Label4.Text = "  Alert Available"
                Label4.BackColor = Color.Red
                Label4.ForeColor = Color.White
                Label4.TextAlign = ContentAlignment.MiddleLeft
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the update check once and then disables itself, so each enabling of Timer1 gives
    ''' exactly one check.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Button2_Click(Button2, EventArgs.Empty)
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' TextBox50 serves as a tick counter. The string is converted to a number, incremented and
    ''' stored back as text.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        TextBox50.Text = TextBox50.Text + 1
        ' Starting from "1", the 59th tick reaches "60", resets the counter and probes the host.
        ' The test is exact equality, so the counter must start below 60 or it never fires.
        If TextBox50.Text = "60" Then
            TextBox50.Text = "1"
            If IsHttpsAvailable("https://www.updates.example") Then
                TextBox8.Text = "online"
                Button2_Click(Button2, EventArgs.Empty)
            Else
                ' This value fails the "online" checks in Button2 and Button8, so both stop doing
                ' network work until a later probe succeeds.
                TextBox8.Text = "offonline"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the window between the compact 840x647 size and the expanded 2090x1042 size,
    ''' re-centering it each time.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        On Error Resume Next
        ' Any size other than exactly 840x647, such as a size the user dragged by hand, counts as
        ' expanded, so the next click always returns to the compact size.
        If Me.Size = New System.Drawing.Size(840, 647) Then
            Me.Size = New System.Drawing.Size(2090, 1042)
            Me.CenterToScreen()
        Else
            Me.Size = New System.Drawing.Size(840, 647)
            Me.CenterToScreen()
        End If
    End Sub

    ''' <summary>
    ''' A left click opens the alerts panel (Panel12). A right click marks the current server alert
    ''' as read without changing panels.
    ''' </summary>
    Private Sub Label4_MouseClick(sender As Object, e As MouseEventArgs) Handles Label4.MouseClick
        On Error Resume Next
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' When Panel12 is already showing, the left click does nothing except the shared tail
            ' at the end of the method.
            If Panel12.Visible = True Then
            Else
                On Error Resume Next
                ' Closes the secondary forms so only the main form's panel is visible after
                ' switching.
                Form2.Close()
                Form3.Close()
                Form4.Close()
                Form5.Close()
                Form6.Close()
                Form7.Close()
                Form8.Close()
                ' When the caption reads "Dark Mode", the light theme is active, so the side
                ' labels get system colours. Otherwise they get the dark grey 54,54,54.
                If Button115.Text = "Dark Mode" Then
                    Label2.BackColor = SystemColors.Control
                    Label2.ForeColor = Color.Black
                    Label14.BackColor = SystemColors.Control
                    Label14.ForeColor = Color.Black
                    Label3.BackColor = SystemColors.Control
                    Label3.ForeColor = Color.Black
                    ' The red unread-alert colour is kept. Otherwise Label4 is marked silver as
                    ' the selected navigation entry.
                    If Label4.BackColor = Color.Red Then
                    Else
                        Label4.BackColor = Color.Silver
                        Label4.ForeColor = Color.Black
                    End If
                    Label5.BackColor = SystemColors.Control
                    Label5.ForeColor = Color.Black
                    Label6.BackColor = SystemColors.Control
                    Label6.ForeColor = Color.Black
                    Label7.BackColor = SystemColors.Control
                    Label7.ForeColor = Color.Black
                    Label8.BackColor = SystemColors.Control
                    Label8.ForeColor = Color.Black
                    Label9.BackColor = SystemColors.Control
                    Label9.ForeColor = Color.Black
                    Label10.BackColor = SystemColors.Control
                    Label10.ForeColor = Color.Black
                    Label11.BackColor = SystemColors.Control
                    Label11.ForeColor = Color.Black
                    Label12.BackColor = SystemColors.Control
                    Label12.ForeColor = Color.Black
                    Label13.BackColor = SystemColors.Control
                    Label13.ForeColor = Color.Black
                Else
                    Label2.BackColor = Color.FromArgb(54, 54, 54)
                    Label2.ForeColor = Color.White
                    Label14.BackColor = Color.FromArgb(54, 54, 54)
                    Label14.ForeColor = Color.White
                    Label3.BackColor = Color.FromArgb(54, 54, 54)
                    Label3.ForeColor = Color.White
                    If Label4.BackColor = Color.Red Then
                    Else
                        Label4.BackColor = Color.Silver
                        Label4.ForeColor = Color.Black
                    End If
                    Label5.BackColor = Color.FromArgb(54, 54, 54)
                    Label5.ForeColor = Color.White
                    Label6.BackColor = Color.FromArgb(54, 54, 54)
                    Label6.ForeColor = Color.White
                    Label7.BackColor = Color.FromArgb(54, 54, 54)
                    Label7.ForeColor = Color.White
                    Label8.BackColor = Color.FromArgb(54, 54, 54)
                    Label8.ForeColor = Color.White
                    Label9.BackColor = Color.FromArgb(54, 54, 54)
                    Label9.ForeColor = Color.White
                    Label10.BackColor = Color.FromArgb(54, 54, 54)
                    Label10.ForeColor = Color.White
                    Label11.BackColor = Color.FromArgb(54, 54, 54)
                    Label11.ForeColor = Color.White
                    Label12.BackColor = Color.FromArgb(54, 54, 54)
                    Label12.ForeColor = Color.White
                    Label13.BackColor = Color.FromArgb(54, 54, 54)
                    Label13.ForeColor = Color.White
                End If
                ' Exactly one of the listed content panels is left visible, so every navigation
                ' handler must list the same panels to keep them mutually exclusive.
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                Panel5.Visible = False
                Panel6.Visible = False
                Panel7.Visible = False
                Panel8.Visible = False
                Panel9.Visible = False
                Panel10.Visible = False
                Panel11.Visible = False
                Panel12.Visible = True
                Panel13.Visible = False
                Panel14.Visible = False
                Panel15.Visible = False
                Panel16.Visible = False
                Panel17.Visible = False
                Panel18.Visible = False
                Panel19.Visible = False
                Panel20.Visible = False
                Panel21.Visible = False
                Panel22.Visible = False
                Panel23.Visible = False
                Panel24.Visible = False
                Panel31.Visible = False
                ' Each navigation handler puts its panel at 182,57 with size 636x545, so all
                ' content panels share the same area.
                Panel12.Location = New Point(182, 57)
                Panel12.Size = New System.Drawing.Size(636, 545)
            End If

        ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Saves the current server message as acknowledged, so the next Button2 run reads
            ' matching texts and keeps Label4 neutral. Label4 is also reset right away.
            WritePrivateProfileString("MAIN", "MESSAGERELEASE", TextBox10.Text, TextBox2.Text)
            Label4.BackColor = Color.Silver
            Label4.ForeColor = Color.Black
            Label4.Text = "  Alert"

        End If
        ' Panel44 is moved to x=1994, which is beyond the compact 840-wide window, and tab stops
        ' are cleared on four buttons. Label2, Label4 and Label14 all repeat these steps after
        ' their own work.
        Panel44.Location = New Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False
    End Sub

    ''' <summary>
    ''' Opens the remote tool's panel and launches the remote executable from the folder in
    ''' TextBox11, after telling the user an elevation prompt will appear.
    ''' </summary>
    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click
        Try
            ' Reachability is read from the label text set by Timer3, not probed again here.
            If Label260.Text = "Your device is offline" Then
                MessageBox.Show("ObteRia requires you to be online.", "BriroVel")
            Else
                If Panel11.Visible = True Then
                Else
                    Form2.Close()
                    Form3.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                    If Button115.Text = "Dark Mode" Then
                        Label2.BackColor = SystemColors.Control
                        Label2.ForeColor = Color.Black
                        ' Label14 marks itself silver as the selected entry in both themes. The
                        ' other labels follow the active theme.
                        Label14.BackColor = Color.Silver
                        Label14.ForeColor = Color.Black
                        Label3.BackColor = SystemColors.Control
                        Label3.ForeColor = Color.Black
                        If Label4.BackColor = Color.Red Then
                        Else
                            Label4.BackColor = SystemColors.Control
                            Label4.ForeColor = Color.Black
                        End If
                        Label5.BackColor = SystemColors.Control
                        Label5.ForeColor = Color.Black
                        Label6.BackColor = SystemColors.Control
                        Label6.ForeColor = Color.Black
                        Label7.BackColor = SystemColors.Control
                        Label7.ForeColor = Color.Black
                        Label8.BackColor = SystemColors.Control
                        Label8.ForeColor = Color.Black
                        Label9.BackColor = SystemColors.Control
                        Label9.ForeColor = Color.Black
                        Label10.BackColor = SystemColors.Control
                        Label10.ForeColor = Color.Black
                        Label11.BackColor = SystemColors.Control
                        Label11.ForeColor = Color.Black
                        Label12.BackColor = SystemColors.Control
                        Label12.ForeColor = Color.Black
                        Label13.BackColor = SystemColors.Control
                        Label13.ForeColor = Color.Black
                    Else
                        Label2.BackColor = Color.FromArgb(54, 54, 54)
                        Label2.ForeColor = Color.White
                        Label14.BackColor = Color.Silver
                        Label14.ForeColor = Color.Black
                        Label3.BackColor = Color.FromArgb(54, 54, 54)
                        Label3.ForeColor = Color.White
                        If Label4.BackColor = Color.Red Then
                        Else
                            Label4.BackColor = Color.FromArgb(54, 54, 54)
                            Label4.ForeColor = Color.White
                        End If
                        Label5.BackColor = Color.FromArgb(54, 54, 54)
                        Label5.ForeColor = Color.White
                        Label6.BackColor = Color.FromArgb(54, 54, 54)
                        Label6.ForeColor = Color.White
                        Label7.BackColor = Color.FromArgb(54, 54, 54)
                        Label7.ForeColor = Color.White
                        Label8.BackColor = Color.FromArgb(54, 54, 54)
                        Label8.ForeColor = Color.White
                        Label9.BackColor = Color.FromArgb(54, 54, 54)
                        Label9.ForeColor = Color.White
                        Label10.BackColor = Color.FromArgb(54, 54, 54)
                        Label10.ForeColor = Color.White
                        Label11.BackColor = Color.FromArgb(54, 54, 54)
                        Label11.ForeColor = Color.White
                        Label12.BackColor = Color.FromArgb(54, 54, 54)
                        Label12.ForeColor = Color.White
                        Label13.BackColor = Color.FromArgb(54, 54, 54)
                        Label13.ForeColor = Color.White
                    End If
                    Panel2.Visible = False
                    Panel3.Visible = False
                    Panel4.Visible = False
                    Panel5.Visible = False
                    Panel6.Visible = False
                    Panel7.Visible = False
                    Panel8.Visible = False
                    Panel9.Visible = False
                    Panel10.Visible = False
                    Panel11.Visible = True
                    Panel12.Visible = False
                    Panel13.Visible = False
                    Panel14.Visible = False
                    Panel15.Visible = False
                    Panel16.Visible = False
                    Panel17.Visible = False
                    Panel18.Visible = False
                    Panel19.Visible = False
                    Panel20.Visible = False
                    Panel21.Visible = False
                    Panel22.Visible = False
                    Panel23.Visible = False
                    Panel24.Visible = False
                    Panel31.Visible = False
                    Panel11.Location = New Point(182, 57)
                    Panel11.Size = New System.Drawing.Size(636, 545)
                    ' The message is shown before the window is minimized and the executable is
                    ' started, so the user sees the prompt warning first.
                    MessageBox.Show("You will be prompted by a Windows UAC prompt to start ObteRia. Click Yes to finish opening ObteRia.", "BriroVel")
                    Me.WindowState = FormWindowState.Minimized
                    ' The executable is resolved relative to the folder path in TextBox11, with a
                    ' backslash added between them.
                    Process.Start(TextBox11.Text & "\IXRORIO_Remote.exe")
                End If
            End If
        Catch ex As Exception
            ' If any step in the Try block throws, for example Process.Start failing to launch,
            ' BriroVel.exe is started from the same folder instead.
            Process.Start(TextBox11.Text & "\BriroVel.exe")
        End Try
        Panel44.Location = New Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False

    End Sub

    ''' <summary>
    ''' Downloads the server update marker into TextBox13 and the change marker into TextBox12,
    ''' loads the locally stored copies of both, and passes them to Button8 for comparison. Timer3
    ''' calls it on every tenth online tick.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        On Error Resume Next
        Dim serverUpdateAddress As String = "https://www.updates.example/download/ixrorio/ixrorio13/ServerUpdate.txt"
        Dim serverUpdateClient As New WebClient()
        Dim serverUpdateText As String = serverUpdateClient.DownloadString(serverUpdateAddress)
        TextBox13.Text = serverUpdateText

        Dim changeAddress As String = "https://www.updates.example/download/ixrorio/ixrorio13/change.txt"
        Dim changeClient As New WebClient()
        Dim changeText As String = serverUpdateClient.DownloadString(changeAddress)
        TextBox12.Text = changeText

        ' The stored update marker comes from the INI file at TextBox1, while the stored change
        ' marker comes from the file at TextBox2. The two comparisons in Button8 therefore check
        ' different files.
        TextBox15.Text = ReadINI("MAIN", "SERVERUPDATE.TXT", TextBox1.Text)
        TextBox14.Text = ReadINI("MAIN", "CHANGEDECTION.TXT", TextBox2.Text)
        ' Button8 needs all four boxes filled first, so it is called last.
        Button8_Click(Button8, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Probes the host on every tick and counts online ticks in TextBox52. The counter is compared
    ''' as a number, so it still fires if it overshoots 10.
    ''' </summary>
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        TextBox52.Text = TextBox52.Text + 1
        If IsHttpsAvailable("https://www.updates.example") Then
            Label260.Text = "Your device is online"
            ' Ten consecutive online ticks trigger one data-change check. For example, with a
            ' one-second interval that is one check every ten seconds.
            If TextBox52.Text >= 10 Then
                TextBox52.Text = 0
                Button5_Click(Button5, EventArgs.Empty)
            End If
        Else
            ' An unreachable host resets the counter, so after reconnecting a full ten online
            ' ticks must pass before the next check.
            TextBox8.Text = "offonline"
            Label260.Text = "Your device is offline"
            TextBox52.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Watches for the data INI at the path in TextBox1 and re-downloads it through Button7
    ''' whenever it is missing.
    ''' </summary>
    Private Sub Timer5_Tick(sender As Object, e As EventArgs) Handles Timer5.Tick
        On Error Resume Next
        If My.Computer.FileSystem.FileExists(TextBox1.Text) Then
        Else
            Button7_Click(Button7, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Downloads the data INI into the folder in TextBox16. Timer5 checks for the file at TextBox1,
    ''' so both paths must name the same file or the watcher keeps downloading.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        On Error Resume Next
        My.Computer.Network.DownloadFile("https://www.updates.example/download/ixrorio/ixrorio13/IXRORIOData.ini", TextBox16.Text & "\" & "IXRORIOData.ini")
    End Sub

    ''' <summary>
    ''' One-shot step of the refresh chain. It downloads the fresh data INI, then hands monitoring
    ''' back to Timer5 and stops itself.
    ''' </summary>
    Private Sub Timer4_Tick(sender As Object, e As EventArgs) Handles Timer4.Tick
        On Error Resume Next
        My.Computer.Network.DownloadFile("https://www.updates.example/download/ixrorio/ixrorio13/IXRORIOData.ini", TextBox16.Text & "\" & "IXRORIOData.ini")
        ' Timer5 is re-enabled only after the download attempt, so the watcher does not start a
        ' second download while this one runs.
        Timer5.Enabled = True
        Timer4.Enabled = False
    End Sub

    ''' <summary>
    ''' Starts a data INI refresh by deleting the local copy and letting Timer4 download it on its
    ''' next tick.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        On Error Resume Next
        ' The watcher is stopped before the delete. Otherwise Timer5 could see the missing file
        ' and start its own download alongside Timer4's.
        Timer5.Enabled = False
        My.Computer.FileSystem.DeleteFile(TextBox16.Text & "\" & "IXRORIOData.ini")
        Timer4.Enabled = True
    End Sub

    ''' <summary>
    ''' Compares the stored markers with the server markers and, when one differs and the host is
    ''' online, refreshes the data INI and shows the change notice.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        On Error Resume Next
        ' Matching update markers skip the first block. When they differ, TextBox13 is not saved
        ' anywhere here, so the notice repeats until the data file at TextBox1 holds the new
        ' marker.
        If TextBox15.Text = TextBox13.Text Then
        Else
            If TextBox8.Text = "online" Then
                Button6_Click(Button6, EventArgs.Empty)
                FlowLayoutPanel2.Location = New Point(515, 53)
                FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                FlowLayoutPanel2.Visible = True
                ' SetChildIndex moves the notice label to index 1, the second slot of the flow
                ' panel.
                FlowLayoutPanel2.Controls.SetChildIndex(Label303, 1)
                ' The flow panel is brought to the front only while Label80 is hidden, so a
                ' visible Label80 is not covered.
                If Label80.Visible = True Then
                Else
                    FlowLayoutPanel2.BringToFront()
                End If
                Label303.Visible = True
                Timer50.Enabled = True
                ' Records in the TextBox2 INI that a server change was detected.
                WritePrivateProfileString("MAIN", "SERVERCHANGEDECTION.TXT", "1", TextBox2.Text)
            End If
        End If
        ' When the change markers match, the method returns here.
        If TextBox14.Text = TextBox12.Text Then
            Exit Sub
        Else
            If TextBox8.Text = "online" Then
                ' The new change marker is stored in memory and in the INI first, so the same
                ' change is reported only once.
                TextBox14.Text = TextBox12.Text
                WritePrivateProfileString("MAIN", "CHANGEDECTION.TXT", TextBox12.Text, TextBox2.Text)
                Button6_Click(Button6, EventArgs.Empty)
                FlowLayoutPanel2.Location = New Point(515, 53)
                FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                FlowLayoutPanel2.Visible = True
                FlowLayoutPanel2.Controls.SetChildIndex(Label303, 1)
                If Label80.Visible = True Then
                Else
                    FlowLayoutPanel2.BringToFront()
                End If
                Label303.Visible = True
                Timer50.Enabled = True
                WritePrivateProfileString("MAIN", "SERVERCHANGEDECTION.TXT", "1", TextBox2.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Marks the upgrade stage as 2 in the INI file, starts the setup program from the user's
    ''' downloads folder, and closes the form.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        On Error Resume Next
        Dim path As String
        ' The path is built from the USERPROFILE environment variable, so it depends on the
        ' current user.
        path = Environ("USERPROFILE") & "\downloads\BriroVel Setup (Release)" + "\" + "SetupIXRORIO.exe"
        ' The stage is written before the installer starts, so it is saved even if the launch
        ' fails; On Error Resume Next lets the method go on to close the form either way.
        WritePrivateProfileString("MAIN", "UPGRADE", "2", TextBox2.Text)
        Process.Start(path)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens Panel2 and refreshes its last-run text from the MSUD key, restyling the side labels in
    ''' the same way as the other navigation handlers.
    ''' </summary>
    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        On Error Resume Next
        If Panel2.Visible = True Then
        Else
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()
            ' The last-run value is re-read from the INI file each time the panel is opened, so it
            ' reflects writes made while the form is open.
            Label21.Text = "Last Run: " & ReadINI("MAIN", "MSUD", TextBox2.Text)
            If Button115.Text = "Dark Mode" Then
                ' Label2 marks itself silver as the selected entry, while Label14 is reset with
                ' the other labels.
                Label2.BackColor = Color.Silver
                Label2.ForeColor = Color.Black
                Label3.BackColor = SystemColors.Control
                Label3.ForeColor = Color.Black
                If Label4.BackColor = Color.Red Then
                Else
                    Label4.BackColor = SystemColors.Control
                    Label4.ForeColor = Color.Black
                End If

                Label5.BackColor = SystemColors.Control
                Label5.ForeColor = Color.Black
                Label6.BackColor = SystemColors.Control
                Label6.ForeColor = Color.Black
                Label7.BackColor = SystemColors.Control
                Label7.ForeColor = Color.Black
                Label8.BackColor = SystemColors.Control
                Label8.ForeColor = Color.Black
                Label9.BackColor = SystemColors.Control
                Label9.ForeColor = Color.Black
                Label10.BackColor = SystemColors.Control
                Label10.ForeColor = Color.Black
                Label11.BackColor = SystemColors.Control
                Label11.ForeColor = Color.Black
                Label12.BackColor = SystemColors.Control
                Label12.ForeColor = Color.Black
                Label13.BackColor = SystemColors.Control
                Label13.ForeColor = Color.Black
                Label14.BackColor = SystemColors.Control
                Label14.ForeColor = Color.Black
            Else
                Label2.BackColor = Color.Silver
                Label2.ForeColor = Color.Black
                Label14.BackColor = Color.FromArgb(54, 54, 54)
                Label14.ForeColor = Color.White
                Label3.BackColor = Color.FromArgb(54, 54, 54)
                Label3.ForeColor = Color.White
                If Label4.BackColor = Color.Red Then
                Else
                    Label4.BackColor = Color.FromArgb(54, 54, 54)
                    Label4.ForeColor = Color.White
                End If

                Label5.BackColor = Color.FromArgb(54, 54, 54)
                Label5.ForeColor = Color.White
                Label6.BackColor = Color.FromArgb(54, 54, 54)
                Label6.ForeColor = Color.White
                Label7.BackColor = Color.FromArgb(54, 54, 54)
                Label7.ForeColor = Color.White
                Label8.BackColor = Color.FromArgb(54, 54, 54)
                Label8.ForeColor = Color.White
                Label9.BackColor = Color.FromArgb(54, 54, 54)
                Label9.ForeColor = Color.White
                Label10.BackColor = Color.FromArgb(54, 54, 54)
                Label10.ForeColor = Color.White
                Label11.BackColor = Color.FromArgb(54, 54, 54)
                Label11.ForeColor = Color.White
                Label12.BackColor = Color.FromArgb(54, 54, 54)
                Label12.ForeColor = Color.White
                Label13.BackColor = Color.FromArgb(54, 54, 54)
                Label13.ForeColor = Color.White
            End If
            Panel2.Visible = True
            Panel3.Visible = False
            Panel4.Visible = False
            Panel5.Visible = False
            Panel6.Visible = False
            Panel7.Visible = False
            Panel8.Visible = False
            Panel9.Visible = False
            Panel10.Visible = False
            Panel11.Visible = False
            Panel12.Visible = False
            Panel13.Visible = False
            Panel14.Visible = False
            Panel15.Visible = False
            Panel16.Visible = False
            Panel17.Visible = False
            Panel18.Visible = False
            Panel19.Visible = False
            Panel20.Visible = False
            Panel21.Visible = False
            Panel22.Visible = False
            Panel23.Visible = False
            Panel24.Visible = False
            Panel31.Visible = False
            Panel2.Location = New Point(182, 57)
            Panel2.Size = New System.Drawing.Size(636, 545)
        End If
        ' Focus moves to Button138 even when Panel2 was already visible.
        Button138.Select()
        Panel44.Location = New Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False
    End Sub

    ''' <summary>
    ''' Compares dotted version strings part by part as numbers and returns True only when the
    ''' candidate is strictly newer than the current version.
    ''' </summary>
    Private Function IsNewerVersion(candidate As String, current As String) As Boolean
        Dim candidateParts As String() = candidate.Trim().Split("."c)
        Dim currentParts As String() = current.Trim().Split("."c)
        ' The loop runs over the longer list of parts, and a missing part stays 0. For example,
        ' "1.2" against "1.2.0" compares 1=1, 2=2, 0=0 and returns False.
        For i As Integer = 0 To Math.Max(candidateParts.Length, currentParts.Length) - 1
            Dim a As Long = 0
            Dim b As Long = 0
            ' If any part cannot be parsed as a number, the whole strings are compared as text
            ' instead. For example, an empty candidate against "1.0" fails TryParse and returns ""
            ' > "1.0", which is False.
            If i < candidateParts.Length AndAlso Not Long.TryParse(candidateParts(i), a) Then Return candidate > current
            If i < currentParts.Length AndAlso Not Long.TryParse(currentParts(i), b) Then Return candidate > current
            ' The first differing part decides the result. For example, "1.10.0" against "1.9" is
            ' equal at 1, then 10 > 9 gives True, which a plain text comparison would not.
            If a <> b Then Return a > b
        Next
        ' Every part was equal, so the versions count as the same and the candidate is not newer.
        Return False
    End Function

End Class
