Imports System.Net
Imports System.IO
Imports System.Object
Imports System.Security.Permissions
Imports System.Diagnostics
Imports Microsoft.Win32
Imports System.Security.Principal
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Devices
Imports System.Management
Imports System.ServiceProcess
Imports System.Data.Odbc


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Timer29_Tick(sender As Object, e As EventArgs) Handles Timer29.Tick
        If ProgressBar8.Value = 100 Then
            ' The timer is stopped before the launch so the file is started only once.
            Timer29.Enabled = False
            Button80.Text = "Windows® 11 Sytem requirements"
            Try
                ' TextBox24 holds the file name inside the Calsarex Downloads folder on the
                ' desktop.
                Process.Start("" & (Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\" & TextBox24.Text & ""))
            Catch ex As Exception
                MessageBox.Show("An error occured trying to run Windows® 11 Sytem requirements, Please download the update again.", "BriroVel")
            End Try
        End If
    End Sub


    Private Sub Button82_Click(sender As Object, e As EventArgs) Handles Button82.Click
        ' On Error Resume Next ignores a failure to open the page.
        On Error Resume Next
        Dim website As String = "https://www.software-vendor.example/download/ixrorio/releasenotes.htm"
        Process.Start(website)
    End Sub

    Private Sub Button84_Click(sender As Object, e As EventArgs) Handles Button84.Click

        Try
            ' TextBox2 holds the INI path that the date writes in Button86 also use. Start opens
            ' it with its associated program.
            Process.Start(TextBox2.Text)
        Catch ex As Exception
            MessageBox.Show("Unable to find IXRORIOConfig.ini", "BriroVel")
        End Try
    End Sub

    Private Sub Button85_Click(sender As Object, e As EventArgs) Handles Button85.Click
        Try
            ' TextBox1 holds the INI path that Timer35 reads DATACHECK from.
            Process.Start(TextBox1.Text)
        Catch ex As Exception
            MessageBox.Show("Unable to find IXRORIOData.ini", "BriroVel")
        End Try
    End Sub

    Private Sub Button86_Click(sender As Object, e As EventArgs) Handles Button86.Click
        ' Each task key gets today's date in the INI file at the path in TextBox2. The labels show
        ' "Today" directly rather than rereading the file.
        WritePrivateProfileString("MAIN", "MSUD", DateTime.Today, TextBox2.Text)
        Panel33.BackColor = Color.Green

        Label210.BackColor = Color.Green
        Label216.BackColor = Color.Green
        Label210.ForeColor = Color.White
        Label216.ForeColor = Color.White

        Label216.Text = " Last Run: Today"
        Label216.TextAlign = ContentAlignment.MiddleRight

        WritePrivateProfileString("MAIN", "SOFTWAREUPGRADE", DateTime.Today, TextBox2.Text)
        Panel34.BackColor = Color.Green

        Label211.BackColor = Color.Green
        Label217.BackColor = Color.Green
        Label211.ForeColor = Color.White
        Label217.ForeColor = Color.White

        Label217.Text = " Last Run: Today"
        Label217.TextAlign = ContentAlignment.MiddleRight

        WritePrivateProfileString("MAIN", "CLEANER", DateTime.Today, TextBox2.Text)
        Panel35.BackColor = Color.Green

        Label212.BackColor = Color.Green
        Label218.BackColor = Color.Green
        Label212.ForeColor = Color.White
        Label218.ForeColor = Color.White


        Label218.Text = " Last Run: Today"
        Label218.TextAlign = ContentAlignment.MiddleRight

        WritePrivateProfileString("MAIN", "DEFRAG", DateTime.Today, TextBox2.Text)
        Panel36.BackColor = Color.Green

        Label213.BackColor = Color.Green
        Label219.BackColor = Color.Green
        Label213.ForeColor = Color.White
        Label219.ForeColor = Color.White


        Label219.Text = " Last Run: Today"
        Label219.TextAlign = ContentAlignment.MiddleRight

        WritePrivateProfileString("MAIN", "SECURITY", DateTime.Today, TextBox2.Text)
        Panel37.BackColor = Color.Green

        Label215.BackColor = Color.Green
        Label220.BackColor = Color.Green
        Label215.ForeColor = Color.White
        Label220.ForeColor = Color.White

        Label220.Text = " Last Run: Today"
        Label220.TextAlign = ContentAlignment.MiddleRight
    End Sub

    Private Sub Button87_Click(sender As Object, e As EventArgs) Handles Button87.Click
        Try
            If IO.Directory.Exists(Environ("USERPROFILE") & "\downloads\BriroVel Setup (Beta)\") Then

                Dim deleted As String = Environ("USERPROFILE") & "\downloads\BriroVel Setup (Beta)\"
                Directory.Delete(deleted, True)
                Timer31.Enabled = False
            End If

            If IO.Directory.Exists(Environ("USERPROFILE") & "\downloads\BriroVel Setup (Release)\") Then

                Dim deleted As String = Environ("USERPROFILE") & "\downloads\BriroVel Setup (Release)\"
                Directory.Delete(deleted, True)
                Timer31.Enabled = False
            End If

        Catch ex As Exception
            ' If a delete fails, Timer31 is turned on. Its tick calls this handler again, so the
            ' delete is retried every interval until a pass finishes without an exception. If
            ' neither folder exists, the timer is left as it was.
            Timer31.Enabled = True
        End Try
    End Sub

    Private Sub Timer31_Tick(sender As Object, e As EventArgs) Handles Timer31.Tick
        Button87_Click(Button87, System.EventArgs.Empty)
    End Sub

    Private Sub Timer32_Tick(sender As Object, e As EventArgs) Handles Timer32.Tick
        Button11_Click(Button11, System.EventArgs.Empty)
    End Sub

    Private Sub Timer33_Tick(sender As Object, e As EventArgs) Handles Timer33.Tick
        ' The labels are rebuilt from the text boxes on every tick, so they follow any later
        ' change to those boxes.
        Label140.Text = "Local Update Database: " & TextBox15.Text & " | Local Change: " & TextBox14.Text
        Label172.Text = "Server Update Database: " & TextBox13.Text & " | Server Change: " & TextBox12.Text
    End Sub

    Private Sub Button89_Click(sender As Object, e As EventArgs) Handles Button89.Click
        Panel3.Enabled = True
        Panel4.Visible = False
        ' Button9 runs first, and then Timer32 repeatedly calls Button11_Click.
        Button9_Click(Button9, System.EventArgs.Empty)
        Timer32.Enabled = True
    End Sub

    Private Sub Button88_Click(sender As Object, e As EventArgs) Handles Button88.Click
        Panel3.Enabled = True
        Panel4.Visible = False
        Button132_Click(Button132, System.EventArgs.Empty)
    End Sub

    Private Sub Button59_MouseEnter(sender As Object, e As EventArgs) Handles Button59.MouseEnter
        Label269.Text = "BriroVel Recommends running Software Upgrades once a week."
    End Sub

    Private Sub Button59_MouseLeave(sender As Object, e As EventArgs) Handles Button59.MouseLeave
        ' Every MouseLeave handler restores this same default hint.
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button60_MouseEnter(sender As Object, e As EventArgs) Handles Button60.MouseEnter
        Label269.Text = "BriroVel Recommends running Disk Cleanup at least twice a month."
    End Sub

    Private Sub Button64_MouseEnter(sender As Object, e As EventArgs) Handles Button64.MouseEnter
        Label269.Text = "BriroVel Recommends running Disk Cleanup at least twice a month."
    End Sub

    Private Sub Button64_MouseLeave(sender As Object, e As EventArgs) Handles Button64.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button60_MouseLeave(sender As Object, e As EventArgs) Handles Button60.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button43_MouseEnter(sender As Object, e As EventArgs) Handles Button43.MouseEnter
        Label269.Text = "BriroVel Recommends checking for Microsoft Updates once a week."
    End Sub

    Private Sub Button43_MouseLeave(sender As Object, e As EventArgs) Handles Button43.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button166_MouseEnter(sender As Object, e As EventArgs) Handles Button166.MouseEnter
        Label269.Text = "BriroVel Recommends checking for driver updates once a week."
    End Sub

    Private Sub Button166_MouseLeave(sender As Object, e As EventArgs) Handles Button166.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button167_MouseEnter(sender As Object, e As EventArgs) Handles Button167.MouseEnter
        Label269.Text = "BriroVel Recommends checking for driver updates once a week."
    End Sub

    Private Sub Button167_MouseLeave(sender As Object, e As EventArgs) Handles Button167.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button171_MouseEnter(sender As Object, e As EventArgs) Handles Button171.MouseEnter
        Label269.Text = "BriroVel Recommends checking for driver updates once a week."
    End Sub

    Private Sub Button171_MouseLeave(sender As Object, e As EventArgs) Handles Button171.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button172_MouseEnter(sender As Object, e As EventArgs) Handles Button172.MouseEnter
        Label269.Text = "BriroVel Recommends checking for driver updates once a week."
    End Sub

    Private Sub Button172_MouseLeave(sender As Object, e As EventArgs) Handles Button172.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button61_MouseEnter(sender As Object, e As EventArgs) Handles Button61.MouseEnter
        Label269.Text = "BriroVel Recommends Defragging your device at least twice a month."
    End Sub

    Private Sub Button61_MouseLeave(sender As Object, e As EventArgs) Handles Button61.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button114_MouseEnter(sender As Object, e As EventArgs) Handles Button114.MouseEnter
        Label269.Text = "BriroVel Recommends Defragging your device at least twice a month."
    End Sub

    Private Sub Button114_MouseLeave(sender As Object, e As EventArgs) Handles Button114.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button62_MouseEnter(sender As Object, e As EventArgs) Handles Button62.MouseEnter
        Label269.Text = "BriroVel Recommends scanning your system at least twice a month."
    End Sub

    Private Sub Button62_MouseLeave(sender As Object, e As EventArgs) Handles Button62.MouseLeave
        Label269.Text = "BriroVel recommends creating a System Restore Point before updating!"
    End Sub

    Private Sub Button90_Click(sender As Object, e As EventArgs) Handles Button90.Click
        Try
            ' The width is read before Form6 is shown, so Form6 is placed flush against this
            ' form's right edge.
            Dim size As Integer = Me.Width
            Dim Key As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\"
            ' If InstallationType is missing, Nothing is returned and the label becomes empty.
            ' That value is not "Server", so the build checks below still run.
            Dim Value As Object = My.Computer.Registry.GetValue(Key, "InstallationType", Nothing)
            Label279.Text = Value
            If Label279.Text = "Server" Then
                MessageBox.Show("Windows® Store is not available for Windows® Server.", "BriroVel")
            Else
                ' Only these exact build strings in TextBox3 block the Store. Any other value,
                ' including an empty one, goes on to launch it.
                If TextBox3.Text = "7601" Then
                    MessageBox.Show("Windows® Store is not avilable for your version of Windows®.", "BriroVel")
                Else
                    If TextBox3.Text = "7600" Then
                        MessageBox.Show("Windows® Store is not avilable for your version of Windows®.", "BriroVel")
                    Else
                        If TextBox3.Text = "9600" Then
                            MessageBox.Show("Windows® Store is not avilable for your version of Windows®.", "BriroVel")
                        Else
                            If TextBox3.Text = "9200" Then
                                MessageBox.Show("Windows® Store is not avilable for your version of Windows®.", "BriroVel")
                            Else
                                Process.Start("ms-windows-store:")
                                Form6.Show()
                                Form6.Location = New Point(Location.X + size, Location.Y)
                            End If
                        End If
                    End If
                End If
            End If
            ' These forms close on every path, including the ones that only show a message.
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form7.Close()
            Form8.Close()

        Catch ex As Exception
            MessageBox.Show("An error occurred while starting Windows® Store.", "BriroVel")
        End Try
    End Sub

    Private Sub Timer34_Tick(sender As Object, e As EventArgs) Handles Timer34.Tick
        ' Process names are matched without the .exe extension. While any SetupIXRORIO process is
        ' running, this form closes itself on the next tick.
        Dim ProcessList() As Process = Process.GetProcessesByName("SetupIXRORIO")
        If ProcessList.Count > 0 Then
            Me.Close()
        End If
    End Sub

    Private Sub Button91_Click(sender As Object, e As EventArgs) Handles Button91.Click
        If Panel31.Visible = True Then
            Panel31.Visible = False
            ' Panel31 is left enabled when hidden so that it is usable the next time it is shown.
            Panel31.Enabled = True
            Panel21.Enabled = True
        Else
            Panel31.Visible = True
            Panel31.Location = New Point(175, 70)
            Panel31.Size = New Size(652, 540)
            Panel31.Enabled = True
            Button92.Select()
            Panel21.Enabled = False

            ' The same two builds disable Button92, Button99 and Button105 together. Button99 and
            ' Button105 open ms-settings URIs.
            If TextBox3.Text = "7601" Then
                Button92.Enabled = False
                Button99.Enabled = False
                Button105.Enabled = False
            Else
                If TextBox3.Text = "7600" Then
                    Button92.Enabled = False
                    Button99.Enabled = False
                    Button105.Enabled = False
                Else
                    Button92.Enabled = True
                    Button99.Enabled = True
                    Button105.Enabled = True
                End If
            End If

        End If
        Form2.Close()
        Form3.Close()
        Form4.Close()
        Form5.Close()
        Form6.Close()
        Form7.Close()
        Form8.Close()
    End Sub

    Private Sub Label159_TextChanged(sender As Object, e As EventArgs) Handles Label159.TextChanged
        ' Label270 mirrors Label159 whenever its text changes.
        Label270.Text = Label159.Text
    End Sub

    Private Sub Button92_Click(sender As Object, e As EventArgs) Handles Button92.Click
        Me.WindowState = FormWindowState.Minimized
        Form16.Show()
        Form16.Activate()
    End Sub

    Private Sub Button93_Click(sender As Object, e As EventArgs) Handles Button93.Click
        Me.WindowState = FormWindowState.Minimized
        Form17.Show()
        Form17.Activate()
    End Sub

    Private Sub Button94_Click(sender As Object, e As EventArgs) Handles Button94.Click
        Try
            Dim processRec As New Process
            processRec.StartInfo.FileName = "c:\windows\system32\cmd.exe"
            ' /k leaves the console open so the user can answer chkdsk's prompt. The restart
            ' question below appears as soon as the console starts, not when chkdsk finishes.
            processRec.StartInfo.Arguments = "/k chkdsk /f"
            ' The runas verb needs UseShellExecute = True. If the elevation prompt is refused,
            ' Start throws, and the empty Catch swallows it.
            processRec.StartInfo.Verb = "runas"
            processRec.StartInfo.UseShellExecute = True
            processRec.Start()
            If MsgBox("Would you like to restart your computer?", MsgBoxStyle.YesNo, "BriroVel") = MsgBoxResult.Yes Then
                ' Style 2 runs shutdown minimized with focus, and -t 00 restarts with no delay.
                Shell("Shutdown -r -t 00", 2)
            End If

        Catch ex As Exception
        End Try


    End Sub

    Private Sub Button95_Click(sender As Object, e As EventArgs) Handles Button95.Click
        Me.WindowState = FormWindowState.Minimized
        Form18.Show()
        Form18.Activate()

    End Sub

    Private Sub Button96_Click(sender As Object, e As EventArgs) Handles Button96.Click
        Try
            Panel27.Visible = False
            Panel26.Visible = False
            Process.Start(TextBox11.Text + "\IXRORIO_Commands.exe")
            Me.WindowState = FormWindowState.Minimized

        Catch ex As Exception
            ' If IXRORIO_Commands.exe cannot be started, BriroVel.exe from the same folder is started
            ' instead. The panels stay hidden and the window is not minimized.
            Process.Start(TextBox11.Text + "\BriroVel.exe")
        End Try
    End Sub

    Private Sub Label280_Click(sender As Object, e As EventArgs) Handles Label280.Click
        On Error Resume Next
        Panel31.Visible = False
        Panel21.Enabled = True
        Label311.Text = "0"
        Label288.Text = "0"
        If Label306.Text = "On" Then
            ' Failure to start this program is ignored because of On Error Resume Next.
            Process.Start(Application.StartupPath & "\IXRORIO_RAA_4.exe")
        End If



    End Sub


    Private Sub Button98_Click(sender As Object, e As EventArgs) Handles Button98.Click
        Shell("control.exe", vbNormalFocus)
    End Sub

    Private Sub Button99_Click(sender As Object, e As EventArgs) Handles Button99.Click

        Try
            ' If the ms-settings URI cannot be opened, the classic Control Panel is opened
            ' instead.
            Process.Start("ms-settings:")
        Catch ex As Exception
            Shell("control.exe", vbNormalFocus)
        End Try

    End Sub

    Private Sub Button97_Click(sender As Object, e As EventArgs) Handles Button97.Click

        Try
            Dim processRec As New Process
            processRec.StartInfo.FileName = "winsat.exe"
            processRec.StartInfo.Arguments = "formal"
            processRec.StartInfo.Verb = "runas"
            processRec.StartInfo.UseShellExecute = True
            processRec.Start()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button100_Click(sender As Object, e As EventArgs) Handles Button100.Click
        Try
            Dim processRec As New Process
            processRec.StartInfo.FileName = "c:\windows\system32\cmd.exe"
            ' START /MIN launches printui minimized, and cmd exits at once without waiting for it.
            processRec.StartInfo.Arguments = "/c START /MIN printui.exe /s /t2"
            processRec.StartInfo.Verb = "runas"
            processRec.StartInfo.UseShellExecute = True
            processRec.Start()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button101_Click(sender As Object, e As EventArgs) Handles Button101.Click
        Shell("control.exe /name Microsoft.NetworkAndSharingCenter", vbNormalFocus)
    End Sub

    Private Sub Button103_Click(sender As Object, e As EventArgs) Handles Button103.Click

        Try
            ' If the settings page cannot be opened, the classic printers folder is used as the
            ' fallback.
            Process.Start("ms-settings:printers")
        Catch ex As Exception
            Shell("control.exe printers", vbNormalFocus)
        End Try
    End Sub

    Private Sub Button104_Click(sender As Object, e As EventArgs) Handles Button104.Click
        Shell("control.exe printers", vbNormalFocus)
    End Sub

    Private Sub Button105_Click(sender As Object, e As EventArgs) Handles Button105.Click
        Process.Start("ms-settings:recovery")
    End Sub


    Private Sub Button113_Click(sender As Object, e As EventArgs) Handles Button113.Click
        Button45_Click(Button45, System.EventArgs.Empty)
        Label285.Visible = True
        ProgressBar9.Visible = True
    End Sub

    Private Sub Timer35_Tick(sender As Object, e As EventArgs) Handles Timer35.Tick

        ' DATACHECK is reread from the INI file named in TextBox1 on every tick. Only the exact
        ' text "1" moves on.
        Label275.Text = ReadINI("MAIN", "DATACHECK", TextBox1.Text)
        Try
            If Label275.Text = "1" Then
                Panel32.Visible = False
                Panel21.Enabled = True
                ' The timer is stopped before PCSSU.exe is started. A failed launch therefore runs
                ' the BriroVel.exe fallback once rather than on every tick.
                Timer35.Enabled = False
                Form2.Close()
                Form3.Close()
                Form4.Close()
                Me.WindowState = FormWindowState.Minimized
                Process.Start(TextBox11.Text + "\PCSSU.exe")
                Label305.Visible = False
                ' The SOFTWAREUPGRADE date is written only after PCSSU.exe has been started
                ' without throwing.
                WritePrivateProfileString("MAIN", "SOFTWAREUPGRADE", DateTime.Today, TextBox2.Text)
                Panel34.BackColor = Color.Green

                Label206.BackColor = Color.Green
                Label211.BackColor = Color.Green
                Label217.BackColor = Color.Green
                Label206.ForeColor = Color.White
                Label211.ForeColor = Color.White
                Label217.ForeColor = Color.White

                Label217.Text = " Last Run: Today"
                Label217.TextAlign = ContentAlignment.MiddleRight
            End If

        Catch ex As Exception
            Label305.Visible = False
            Process.Start(TextBox11.Text + "\BriroVel.exe")
        End Try

    End Sub

    Private Sub Timer36_Tick(sender As Object, e As EventArgs) Handles Timer36.Tick
        ' The label text is the counter. With late binding, "+ 1" adds numerically, so "1" becomes
        ' "2". From the reset value "1", it takes 29 ticks to reach "30". A non-numeric label text
        ' throws here, and a value already past "30" never matches.
        Label284.Text = Label284.Text + 1

        If Label284.Text = "30" Then
            Label284.Text = "1"
            Timer36.Enabled = False
            Button113.Visible = True
            Button113_Click(Button113, System.EventArgs.Empty)
        End If
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Try
            My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Driver_Backup\")


            Dim processRec As New Process
            processRec.StartInfo.FileName = "c:\windows\system32\cmd.exe"
            ' The export runs elevated in its own console, which /c closes when it is done. The
            ' message below is shown right after launch, before any driver has been copied.
            processRec.StartInfo.Arguments = "/c Dism.exe /online /export-driver /destination:" & Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Driver_Backup"
            processRec.StartInfo.Verb = "runas"
            processRec.StartInfo.UseShellExecute = True
            processRec.Start()
            MessageBox.Show("Your device drivers were backed up to your desktop under the folder Driver-Backup.", "BriroVel")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        On Error Resume Next
        MessageBox.Show("You are downloading a 3rd party application Microsoft® Autoruns.", "BriroVel")
        ' While the button reads "Downloading", a second click only shows the notice. No second
        ' download is started.
        If Button21.Text = "Downloading" Then
            Exit Sub
        End If

        ' TextBox8 must hold exactly "online". Any other text is treated as offline.
        If TextBox8.Text = "online" Then
            ProgressBar10.Visible = True
            Timer37.Enabled = True
            Button21.Text = "Downloading"
        Else
            MessageBox.Show("Unable to find docs.microsoft.com. Please make sure your device is online.", "BriroVel")
        End If


    End Sub


    Private Sub Button106_Click(sender As Object, e As EventArgs) Handles Button106.Click
        On Error Resume Next
        MessageBox.Show("You are downloading a 3rd party application Microsoft® Process Explorer.", "BriroVel")
        ' The button text doubles as the busy flag, so it must be reset when the download
        ' finishes.
        If Button106.Text = "Downloading" Then
            Exit Sub
        End If

        If TextBox8.Text = "online" Then
            ProgressBar11.Visible = True
            Timer39.Enabled = True
            Button106.Text = "Downloading"
        Else
            MessageBox.Show("Unable to find docs.microsoft.com. Please make sure your device is online.", "BriroVel")
        End If


    End Sub

    Private Sub Timer37_Tick(sender As Object, e As EventArgs) Handles Timer37.Tick
        On Error Resume Next
        ' The timer stops itself so that each click starts only one download. Errors are ignored,
        ' so Timer38 is enabled even when the download did not start.
        Timer37.Enabled = False
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\")
        Dim remoteUri As String = "https://live.sysinternals.com/autoruns.exe"
        ' Timer38 launches exactly this path, so both strings must change together.
        Dim fileName As String = (Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\autoruns.exe")
        Dim myWebClient As New WebClient()
        AddHandler myWebClient.DownloadProgressChanged, AddressOf Download_ProgressChanged8
        AddHandler myWebClient.DownloadFileCompleted, AddressOf Autoruns_DownloadCompleted
        ' The WebClient is not kept anywhere. Success is seen only when Timer38 polls
        ' ProgressBar10 for 100. A failed download is handled in Autoruns_DownloadCompleted.
        ProgressBar10.Value = 0
        myWebClient.DownloadFileAsync(New Uri(remoteUri), fileName)
        Timer38.Enabled = True
    End Sub

    Private Sub Timer38_Tick(sender As Object, e As EventArgs) Handles Timer38.Tick
        If ProgressBar10.Value = 100 Then
            Try
                Timer38.Enabled = False
                ' Restoring the caption clears the busy flag that Button21_Click checks.
                Button21.Text = "Autoruns"
                Process.Start("" & (Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\autoruns.exe" & ""))
            Catch ex As Exception
                MessageBox.Show("An error occured trying to run Autoruns, Please download it again.", "BriroVel")
            End Try
        End If
    End Sub

    Private Sub Autoruns_DownloadCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        EndFailedDownload(e, Timer38, Button21, "Autoruns", "An error occured while downloading Autoruns, Please try again.")
    End Sub


    Private Sub Timer39_Tick(sender As Object, e As EventArgs) Handles Timer39.Tick
        On Error Resume Next
        Timer39.Enabled = False
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\")
        Dim remoteUri As String = "https://live.sysinternals.com/procexp.exe"
        ' The launch path in Timer40 must match this file name character for character.
        Dim fileName As String = (Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\procexp.exe.exe")
        Dim myWebClient As New WebClient()
        AddHandler myWebClient.DownloadProgressChanged, AddressOf Download_ProgressChanged9
        AddHandler myWebClient.DownloadFileCompleted, AddressOf ProcessExplorer_DownloadCompleted
        ProgressBar11.Value = 0
        myWebClient.DownloadFileAsync(New Uri(remoteUri), fileName)
        Timer40.Enabled = True
    End Sub

    Private Sub Timer40_Tick(sender As Object, e As EventArgs) Handles Timer40.Tick
        If ProgressBar11.Value = 100 Then
            Try
                Timer40.Enabled = False
                ' Restoring the caption clears the busy flag that Button106_Click checks.
                Button106.Text = "Process Explorer"
                Process.Start("" & (Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\procexp.exe.exe" & ""))
            Catch ex As Exception
                MessageBox.Show("An error occured trying to run Process Explorer, Please download it again.", "BriroVel")
            End Try
        End If
    End Sub

    Private Sub ProcessExplorer_DownloadCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        EndFailedDownload(e, Timer40, Button106, "Process Explorer", "An error occured while downloading Process Explorer, Please try again.")
    End Sub

    Private Sub CheckBox5_Click(sender As Object, e As EventArgs) Handles CheckBox5.Click
        ' CheckBox5 and CheckBox6 are kept mutually exclusive. Button24 is enabled only while one
        ' of them is checked.
        If CheckBox5.Checked = True Then
            CheckBox6.Checked = False
            Button24.Enabled = True
        Else
            If CheckBox6.Checked = True Then
                CheckBox5.Checked = False
                Button24.Enabled = True
            Else
                Button24.Enabled = False
            End If
        End If
    End Sub
End Class
