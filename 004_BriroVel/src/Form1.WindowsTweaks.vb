Imports System.IO
Imports System.Net
Imports System.Net.WebClient
Imports System.IO.Compression
Imports System.Net.Mail
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Management
Imports System.Security.Principal
Imports System.ComponentModel
Imports Microsoft.WindowsAPICodePack.Shell

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Registry Tweaks"

    ''' <summary>
    ''' Runs a page of Windows maintenance buttons: some download a tool into a folder on the
    ''' desktop and open it, some run built-in Windows commands through an elevated cmd.exe, and
    ''' others switch which panel is shown. Each download follows one chain: a click checks TextBox8
    ''' and starts a one-shot timer, that timer starts an asynchronous WebClient download and a
    ''' second timer, and the second timer polls a progress bar until it reads 100 before opening
    ''' the file. Timers 50, 51 and 52 each hide one notice. The one that ticks while none of the
    ''' other notice timers runs, and with no blocking panel showing, calls Button132_Click to reset
    ''' every overlay and timer. Label18_Click returns to Panel8 and reapplies light or dark colours
    ''' based on Button115's text.
    ''' </summary>
    Private Sub Button116_Click(sender As Object, e As EventArgs) Handles Button116.Click
        On Error Resume Next
        ' The button text doubles as a busy flag: while it reads "Downloading", further clicks do
        ' nothing, so a second download of the same file cannot start until Timer46_Tick puts the
        ' text back.
        If Button116.Text = "Downloading" Then Return

        ' Only the exact text "online" starts anything; any other value, including an empty box,
        ' shows the offline message and leaves the button unchanged.
        If TextBox8.Text = "online" Then
            ProgressBar12.Visible = True
            ' The download starts on Timer45's first tick rather than here, so the click handler
            ' returns at once.
            Timer45.Enabled = True
            Button116.Text = "Downloading"
        Else
            MessageBox.Show("Unable to find helpdesk-tools.example. Please make sure your device is online.", "BriroVel")
        End If
    End Sub

    Private Sub Timer45_Tick(sender As Object, e As EventArgs) Handles Timer45.Tick
        On Error Resume Next
        ' The timer is disabled first so each click gives one tick; left running, every interval
        ' would start another WebClient writing to the same file.
        Timer45.Enabled = False
        ' Creates the downloads folder on the desktop when needed; a folder that already exists is
        ' not an error.
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\")
        Dim urlAddress As String = "https://www.dropbox.com/s/x8suvgexhj8xocm/wushowhide.diagcab?raw=1"
        Dim Path As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\wushowhide.diagcab"
        Dim webClient As New WebClient()
        AddHandler webClient.DownloadProgressChanged, AddressOf Download_ProgressChanged10
        AddHandler webClient.DownloadFileCompleted, AddressOf ShowHideDownload_Completed
        ' DownloadFileAsync returns at once, and progress and completion arrive through the two
        ' handlers attached above. Because of On Error Resume Next, a failure to start still goes
        ' on to enable Timer46.
        webClient.DownloadFileAsync(New Uri(urlAddress), Path)
        ' Timer46 now polls for completion, and it is the only code that opens the downloaded
        ' file.
        Timer46.Enabled = True
    End Sub

    Private Sub Timer46_Tick(sender As Object, e As EventArgs) Handles Timer46.Tick
        ' The file is opened only when ProgressBar12 reads exactly 100; below that, each tick does
        ' nothing and the timer keeps running.
        If ProgressBar12.Value = 100 Then
            Try
                ' The timer is stopped before Process.Start, so a failed open shows its message
                ' once instead of on every tick.
                Timer46.Enabled = False
                Button116.Text = "Show | Hide Updates"
                ' The .diagcab path goes to the shell, so Windows opens it with the program
                ' registered for that extension.
                Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\wushowhide.diagcab")
            Catch ex As Exception
                MessageBox.Show("Unable to open wushowhide.diagcab.", "BriroVel")
            End Try
        End If
    End Sub

    Private Sub ShowHideDownload_Completed(sender As Object, e As AsyncCompletedEventArgs)
        ' EndFailedDownload is given this download's polling timer, button, restore text and
        ' failure message, so the same call serves both downloads that are wired this way.
        EndFailedDownload(e, Timer46, Button116, "Show | Hide Updates", "The download did not complete. Please try again.")
    End Sub

    ''' <summary>
    ''' Uses the same busy flag and online check as Button116_Click, this time for the NetworkShare
    ''' download through Timer47, Timer48 and ProgressBar13.
    ''' </summary>
    Private Sub Button118_Click(sender As Object, e As EventArgs) Handles Button118.Click
        On Error Resume Next
        If Button118.Text = "Downloading" Then Return

        If TextBox8.Text = "online" Then
            ProgressBar13.Visible = True
            Timer47.Enabled = True
            Button118.Text = "Downloading"
        Else
            MessageBox.Show("Unable to find helpdesk-tools.example. Please make sure your device is online.", "BriroVel")
        End If
    End Sub

    ''' <summary>
    ''' Follows the same one-shot pattern as Timer45_Tick: stop the timer, create the folder, start
    ''' the async download, then hand over to Timer48.
    ''' </summary>
    Private Sub Timer47_Tick(sender As Object, e As EventArgs) Handles Timer47.Tick
        On Error Resume Next
        Timer47.Enabled = False
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\")
        Dim urlAddress As String = "https://www.helpdesk-tools.example/download/tools/NetworkShare.exe"
        Dim Path As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\NetworkShare.exe"
        Dim webClient As New WebClient()
        AddHandler webClient.DownloadProgressChanged, AddressOf Download_ProgressChanged11
        AddHandler webClient.DownloadFileCompleted, AddressOf NetworkShareDownload_Completed
        webClient.DownloadFileAsync(New Uri(urlAddress), Path)
        Timer48.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens NetworkShare.exe once ProgressBar13 reaches 100; the timer is stopped first so an open
    ''' failure is reported only once.
    ''' </summary>
    Private Sub Timer48_Tick(sender As Object, e As EventArgs) Handles Timer48.Tick
        If ProgressBar13.Value = 100 Then
            Try
                Timer48.Enabled = False
                Button118.Text = "Network Share"
                Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\NetworkShare.exe")
            Catch ex As Exception
                MessageBox.Show("Unable to open NetworkShare.exe.", "BriroVel")
            End Try
        End If
    End Sub

    Private Sub NetworkShareDownload_Completed(sender As Object, e As AsyncCompletedEventArgs)
        EndFailedDownload(e, Timer48, Button118, "Network Share", "The download did not complete. Please try again.")
    End Sub

    Private Sub Button119_Click(sender As Object, e As EventArgs) Handles Button119.Click
        Panel31.Visible = False
        ' Panel9 is placed and sized each time before it is shown, so its designer position has no
        ' effect.
        Panel9.Location = New Point(175, 167)
        Panel9.Size = New Size(652, 443)
        Panel9.Visible = True
        ' Focus moves to Button121, the button on Panel9 that prepares the restore-defaults
        ' command.
        Button121.Select()
    End Sub

    Private Sub Button120_Click(sender As Object, e As EventArgs)
        Try
            Dim Proc As New Process
            Proc.StartInfo.FileName = "c:\windows\system32\cmd.exe"
            ' /c closes the console when powercfg finishes; -duplicatescheme copies the scheme
            ' with the given GUID into a new power scheme.
            Proc.StartInfo.Arguments = "/c powercfg.exe -duplicatescheme e9a42b02-d5df-448d-aa00-03f14749eb61"
            ' The "runas" verb with UseShellExecute asks for elevation through UAC; if the user
            ' declines, Start throws and the empty Catch swallows it.
            Proc.StartInfo.Verb = "runas"
            Proc.StartInfo.UseShellExecute = True
            Proc.Start()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button121_Click(sender As Object, e As EventArgs) Handles Button121.Click
        Try
            Clipboard.Clear()
            ' The restore command is only placed on the clipboard, not run; the elevated console
            ' opens empty so the user can paste the command and run it.
            Clipboard.SetText("powercfg.exe -restoredefaultschemes")
            Dim Proc As New Process
            Proc.StartInfo.FileName = "c:\windows\system32\cmd.exe"
            Proc.StartInfo.Verb = "runas"
            Proc.StartInfo.UseShellExecute = True
            Proc.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This is the method bound to Button120.Click; it runs the duplicatescheme command in an
    ''' elevated console.
    ''' </summary>
    Private Sub Button120_Click_1(sender As Object, e As EventArgs) Handles Button120.Click
        Try
            Dim Proc As New Process
            Proc.StartInfo.FileName = "c:\windows\system32\cmd.exe"
            Proc.StartInfo.Arguments = "/c powercfg.exe -duplicatescheme e9a42b02-d5df-448d-aa00-03f14749eb61"
            Proc.StartInfo.Verb = "runas"
            Proc.StartInfo.UseShellExecute = True
            Proc.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Undoes Button119_Click by showing Panel31 again and hiding Panel9.
    ''' </summary>
    Private Sub Label291_Click(sender As Object, e As EventArgs) Handles Label291.Click
        Panel31.Visible = True
        Panel9.Visible = False
    End Sub

    Private Sub Button123_Click(sender As Object, e As EventArgs) Handles Button123.Click
        Try
            Dim Proc As New Process
            Proc.StartInfo.FileName = "c:\windows\system32\cmd.exe"
            ' slmgr -upk uninstalls the installed product key, and the console closes when slmgr
            ' returns.
            Proc.StartInfo.Arguments = "/c slmgr -upk"
            Proc.StartInfo.Verb = "runas"
            Proc.StartInfo.UseShellExecute = True
            Proc.Start()
            ' Label90 is set as soon as the elevated console starts, not when slmgr succeeds. A
            ' declined UAC prompt throws before this line, so in that case the label stays
            ' unchanged.
            Label90.Text = "Removed"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button122_Click(sender As Object, e As EventArgs) Handles Button122.Click
        Try
            Dim Proc As New Process
            Proc.StartInfo.FileName = "c:\windows\system32\cmd.exe"
            ' -cpky clears the product key from the registry; the handler sets Label90 to the same
            ' "Removed" text as Button123, with the same timing.
            Proc.StartInfo.Arguments = "/c slmgr -cpky"
            Proc.StartInfo.Verb = "runas"
            Proc.StartInfo.UseShellExecute = True
            Proc.Start()
            Label90.Text = "Removed"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button124_Click(sender As Object, e As EventArgs) Handles Button124.Click
        Try
            Dim Proc As New Process
            Proc.StartInfo.FileName = "c:\windows\system32\cmd.exe"
            ' -rilc reinstalls the license files, and no label changes.
            Proc.StartInfo.Arguments = "/c slmgr -rilc"
            Proc.StartInfo.Verb = "runas"
            Proc.StartInfo.UseShellExecute = True
            Proc.Start()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button125_Click(sender As Object, e As EventArgs) Handles Button125.Click
        ' TextBox3.Text is compared with a number, so the text is converted to a numeric value
        ' first; "7601" or "7600" opens slui with argument 3, elevated.
        If TextBox3.Text = 7601 Then
            Try
                Dim Proc As New Process
                Proc.StartInfo.FileName = "slui.exe "
                Proc.StartInfo.Arguments = "3"
                Proc.StartInfo.Verb = "runas"
                Proc.StartInfo.UseShellExecute = True
                Proc.Start()
            Catch ex As Exception

            End Try
        End If
        If TextBox3.Text = 7600 Then
            Try
                Dim Proc As New Process
                Proc.StartInfo.FileName = "slui.exe "
                Proc.StartInfo.Arguments = "3"
                Proc.StartInfo.Verb = "runas"
                Proc.StartInfo.UseShellExecute = True
                Proc.Start()
            Catch ex As Exception

            End Try
        End If
        ' The four checks are separate Ifs, not ElseIf. For example, "7601" runs slui and then
        ' fails both later tests, "9600" skips the first three and runs changepk, and "8000"
        ' matches none and does nothing.
        If TextBox3.Text <= 7500 Then
            MsgBox("Sorry this program will only work on Windows® 7, 8 and 10.", MsgBoxStyle.Information, Title:="Windows® Activation Helper")
        End If
        If TextBox3.Text >= 9200 Then
            Try
                ' changepk.exe is started by name without the runas verb.
                Process.Start("changepk.exe")
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub Label298_Click(sender As Object, e As EventArgs) Handles Label298.Click
        ' Closing Panel10 returns to whichever screen opened it. With Panel21 showing, Panel31 is
        ' shown and enabled and Button92 gets focus; otherwise only Panel8 is re-enabled.
        If Panel21.Visible = True Then
            Panel10.Visible = False
            Panel31.Visible = True
            Panel31.Enabled = True
            Button92.Select()
        Else
            Panel10.Visible = False
            Panel8.Enabled = True
        End If
    End Sub

    Private Sub Button126_Click(sender As Object, e As EventArgs) Handles Button126.Click
        ' Starts control.exe with the canonical name of Power Options and gives that window focus.
        Shell("control.exe /name Microsoft.PowerOptions", AppWinStyle.NormalFocus)
    End Sub

    Private Sub Label304_Click(sender As Object, e As EventArgs)
        Panel26.Visible = False
    End Sub

    Private Sub Timer49_Tick(sender As Object, e As EventArgs) Handles Timer49.Tick
        ' One-shot timer: its tick only turns the timer off.
        Timer49.Enabled = False
    End Sub

    Private Sub Timer50_Tick(sender As Object, e As EventArgs) Handles Timer50.Tick
        ' While Timer7, Timer8, Timer51 or Timer52 is still running, this timer only hides
        ' Label303 and stops, leaving the overlay reset to whichever of those ticks last.
        If Timer7.Enabled Then
            Label303.Visible = False
            Timer50.Enabled = False
            Exit Sub
        ElseIf Timer8.Enabled Then
            Label303.Visible = False
            Timer50.Enabled = False
            Exit Sub
        ElseIf Timer51.Enabled Then
            Label303.Visible = False
            Timer50.Enabled = False
            Exit Sub
        ElseIf Timer52.Enabled Then
            Label303.Visible = False
            Timer50.Enabled = False
            Exit Sub
        End If

        ' While Label305 is visible, the tick returns without stopping, so Label303 stays up and
        ' the check repeats on the next tick.
        If Label305.Visible Then
            Exit Sub
        Else
            Label303.Visible = False
            Timer50.Enabled = False
            ' Button132_Click runs only when Panels 28, 29, 39, 40 and 45 are all hidden. For
            ' example, if Timer50 ticks while Timer51 runs, it hides Label303 and stops. When
            ' Timer51 ticks later, Timer50 is off, so Timer51 hides Panel27 and, with those panels
            ' hidden, resets everything.
            If Panel28.Visible = False Then
                If Panel29.Visible = False Then
                    If Panel40.Visible = False Then
                        If Panel39.Visible = False Then
                            If Panel40.Visible = False Then
                                If Panel45.Visible = False Then
                                    Button132_Click(Button132, EventArgs.Empty)

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If


    End Sub

    Private Sub Button127_Click(sender As Object, e As EventArgs) Handles Button127.Click
        Try
            Process.Start("MRT")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button128_Click(sender As Object, e As EventArgs) Handles Button128.Click
        Try
            Process.Start("c:\windows\system32\comexp.msc")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button129_Click_1(sender As Object, e As EventArgs) Handles Button129.Click
        Process.Start("eventvwr.exe")
    End Sub

    Private Sub Label65_Click(sender As Object, e As EventArgs) Handles Label65.Click
        Try
            Dim link As String = "www.helpdesk-tools.example/go/backup"
            Process.Start(link)
        Catch ex As Exception
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            If Label80.Visible Then

            Else
                FlowLayoutPanel2.BringToFront()
            End If

            Label357.Visible = True
        End Try
    End Sub

    Private Sub Button130_Click(sender As Object, e As EventArgs) Handles Button130.Click
        Try
            Me.WindowState = FormWindowState.Minimized
            ' The form is minimized first, so if the start fails it stays minimized while the
            ' catch starts BriroVel.exe by name from the working directory.
            Process.Start("IXRORIO_Bootmenu.exe")
        Catch ex As Exception
            Process.Start("BriroVel.exe")
        End Try

    End Sub

    Private Sub Button131_Click(sender As Object, e As EventArgs) Handles Button131.Click
        Process.Start("msconfig.exe")
    End Sub

    Private Sub Timer51_Tick(sender As Object, e As EventArgs) Handles Timer51.Tick
        ' Mirrors Timer50_Tick for Panel27 but without the Label305 wait: it always hides Panel27
        ' and stops, then resets only when no other notice timer is running and no blocking panel
        ' shows.
        If Timer7.Enabled Then
            Panel27.Visible = False
            Timer51.Enabled = False
            Exit Sub
        ElseIf Timer8.Enabled Then
            Panel27.Visible = False
            Timer51.Enabled = False
            Exit Sub
        ElseIf Timer50.Enabled Then
            Panel27.Visible = False
            Timer51.Enabled = False
            Exit Sub
        ElseIf Timer52.Enabled Then
            Panel27.Visible = False
            Timer51.Enabled = False
            Exit Sub
        Else
            Panel27.Visible = False
            Timer51.Enabled = False
            If Panel28.Visible = False Then
                If Panel29.Visible = False Then
                    If Panel40.Visible = False Then
                        If Panel39.Visible = False Then
                            If Panel40.Visible = False Then
                                If Panel45.Visible = False Then
                                    Button132_Click(Button132, EventArgs.Empty)

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Timer52_Tick(sender As Object, e As EventArgs) Handles Timer52.Tick
        ' Applies the same rule to Panel26, checking Timer7, Timer8, Timer50 and Timer51.
        If Timer7.Enabled Then
            Panel26.Visible = False
            Timer52.Enabled = False
            Exit Sub
        ElseIf Timer8.Enabled Then
            Panel26.Visible = False
            Timer52.Enabled = False
            Exit Sub
        ElseIf Timer50.Enabled Then
            Panel26.Visible = False
            Timer52.Enabled = False
            Exit Sub
        ElseIf Timer51.Enabled Then
            Panel26.Visible = False
            Timer52.Enabled = False
            Exit Sub
        Else
            Panel26.Visible = False
            Timer52.Enabled = False
            If Panel28.Visible = False Then
                If Panel29.Visible = False Then
                    If Panel40.Visible = False Then
                        If Panel39.Visible = False Then
                            If Panel40.Visible = False Then
                                If Panel45.Visible = False Then
                                    Button132_Click(Button132, EventArgs.Empty)

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Button132_Click(sender As Object, e As EventArgs) Handles Button132.Click
        ' On Error Resume Next lets every later line run even if one control fails, so a single
        ' failing line does not stop the rest of the reset.
        On Error Resume Next
        FlowLayoutPanel2.Visible = False
        Panel27.Visible = False
        Label103.Visible = False
        Panel26.Visible = False
        Label178.Visible = False
        Label303.Visible = False
        Label305.Visible = False
        Panel40.Visible = False
        Panel39.Visible = False
        Panel28.Visible = False
        Panel29.Visible = False
        Panel45.Visible = False
        Panel54.Visible = False
        Panel55.Visible = False
        Label347.Visible = False
        Label357.Visible = False
        Label372.Visible = False
        Label344.Text = "1"
        Label355.Text = "1"
        ' Stopping every notice timer here keeps a pending tick from hiding panels or resetting
        ' again after this reset.
        Timer7.Enabled = False
        Timer8.Enabled = False
        Timer50.Enabled = False
        Timer51.Enabled = False
        Timer52.Enabled = False
        Timer50.Enabled = False
        Timer35.Enabled = False
    End Sub

    Private Sub Button133_Click(sender As Object, e As EventArgs) Handles Button133.Click
        On Error Resume Next
        Panel27.Visible = False
        Panel26.Visible = False
        ' The shortcut goes on the desktop under USERPROFILE and points at an executable in the
        ' application's own folder. CreateShortcut loads any existing .lnk at that path, so Save
        ' overwrites it.
        Dim ShortcutPath As String = Environ("USERPROFILE") & "\desktop\Calsarex Tools.lnk"
        ' WScript.Shell is created late-bound through COM; with On Error Resume Next, any failure
        ' leaves no shortcut and shows no message.
        With CreateObject("WScript.Shell").CreateShortcut(ShortcutPath)
            .TargetPath = System.Windows.Forms.Application.StartupPath & "\IXRORIO_Commands.exe"
            .Description = "Calsarex Tools"
            .Save()
        End With
    End Sub

    Private Sub Label18_Click(sender As Object, e As EventArgs) Handles Label18.Click
        On Error Resume Next
        ' Does nothing while Panel8 is already showing, so repeated clicks neither close forms nor
        ' recolour labels.
        If Panel8.Visible = True Then Exit Sub
        ' Closes the other forms' default instances before returning to Panel8.
        Form2.Close()
        Form3.Close()
        Form4.Close()
        Form5.Close()
        Form6.Close()
        Form7.Close()
        Form8.Close()

        Panel8.Enabled = True

        ' When Button115 reads "Dark Mode", the labels get the light system colours; any other
        ' text gives them the dark 54,54,54 background with white text.
        If Button115.Text = "Dark Mode" Then
            Label2.BackColor = SystemColors.Control
            Label2.ForeColor = Color.Black
            Label14.BackColor = SystemColors.Control
            Label14.ForeColor = Color.Black
            Label3.BackColor = SystemColors.Control
            Label3.ForeColor = Color.Black
            ' A red Label4 keeps its colours in both modes; only a non-red Label4 is recoloured.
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
            ' Label11 is silver with black text in both branches, so it stands out from the other
            ' labels.
            Label11.BackColor = Color.Silver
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
            Label11.BackColor = Color.Silver
            Label11.ForeColor = Color.Black
            Label12.BackColor = Color.FromArgb(54, 54, 54)
            Label12.ForeColor = Color.White
            Label13.BackColor = Color.FromArgb(54, 54, 54)
            Label13.ForeColor = Color.White
        End If

        ' Every other page panel is hidden before Panel8 is placed, so only one page shows.
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
        Panel6.Visible = False
        Panel7.Visible = False
        Panel8.Visible = True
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
        Panel8.Location = New Point(182, 57)
        Panel8.Size = New Size(636, 545)
    End Sub

    Private Sub Timer53_Tick(sender As Object, e As EventArgs) Handles Timer53.Tick
        On Error Resume Next
        ' The INI file path comes from TextBox2. The timer is never stopped here, so the key is
        ' read again on each tick.
        Label286.Text = ReadINI("MAIN", "RESTARTSOFTWAREUPGRADES", TextBox2.Text)
        ' "1" deletes the downloads folder with its contents, writes the key back to "0" and then
        ' simulates a left mouse-down on Button59. "3" does the same without Button59, and any
        ' other value does nothing.
        If Label286.Text = "1" Then
            Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads"
            ' If the folder is missing, Directory.Delete throws, but On Error Resume Next moves
            ' on, so the key is still reset and the action does not repeat on later ticks.
            Directory.Delete(path, True)
            Label286.Text = "0"
            WritePrivateProfileString("MAIN", "RESTARTSOFTWAREUPGRADES", "0", TextBox2.Text)
            Button59_MouseDown(Button59, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        End If
        If Label286.Text = "3" Then
            Dim path1 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads"
            Directory.Delete(path1, True)
            Label286.Text = "0"
            WritePrivateProfileString("MAIN", "RESTARTSOFTWAREUPGRADES", "0", TextBox2.Text)
        End If
    End Sub

    Private Sub Button134_Click(sender As Object, e As EventArgs) Handles Button134.Click
        Try
            MessageBox.Show("You are leaving BriroVel and opening two websites that help you with password creation and testing.", "BriroVel")
            Me.WindowState = FormWindowState.Minimized
            ' The helper is started from the common application data folder after the form is
            ' minimized; if Start throws, the catch starts BriroVel.exe by name instead.
            Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Calsarex Computers\IXRORIO\Web\IXRORIO_Password.exe")
        Catch ex As Exception
            Process.Start("BriroVel.exe")
        End Try
    End Sub

    Private Sub Button135_Click(sender As Object, e As EventArgs) Handles Button135.Click
        ' When Label356 reads "1", NoLockScreen is written as 0; any other text writes 1. The
        ' value lives under an HKLM policy key, hence the elevation, and /f overwrites an existing
        ' value without asking.
        If Label356.Text = "1" Then
            Try
                Dim Proc As New Process
                Proc.StartInfo.FileName = "c:\windows\system32\cmd.exe"
                Proc.StartInfo.Arguments = "/c reg add HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\Personalization /v NoLockScreen /t REG_DWORD /d 0 /f"
                Proc.StartInfo.Verb = "runas"
                Proc.StartInfo.UseShellExecute = True
                Proc.Start()
            Catch ex As Exception

            End Try
        Else
            Try
                Dim Proc As New Process
                Proc.StartInfo.FileName = "c:\windows\system32\cmd.exe"
                Proc.StartInfo.Arguments = "/c reg add HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\Personalization /v NoLockScreen /t REG_DWORD /d 1 /f"
                Proc.StartInfo.Verb = "runas"
                Proc.StartInfo.UseShellExecute = True
                Proc.Start()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub Button136_Click(sender As Object, e As EventArgs) Handles Button136.Click
        Try
            Dim Proc As New Process
            Proc.StartInfo.FileName = "C:\Windows\System32\cmd.exe"
            ' WSReset resets the Store cache. The message appears only if the elevated start
            ' throws, for example when UAC is declined, not when WSReset itself fails.
            Proc.StartInfo.Arguments = "/c WSReset"
            Proc.StartInfo.Verb = "runas"
            Proc.StartInfo.UseShellExecute = True
            Proc.Start()
        Catch ex As Exception
            MessageBox.Show("Error resetting Microsoft Store", "BriroVel")
        End Try
    End Sub

    Private Sub Timer54_Tick(sender As Object, e As EventArgs) Handles Timer54.Tick
        On Error Resume Next
        ' Follows the same one-shot pattern as Timer45_Tick, but only a progress handler is
        ' attached, so completion is noticed only through Timer55.
        Timer54.Enabled = False
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\")
        Dim urlAddress As String = "https://www.helpdesk-tools.example/download/tools/CrystalDiskInfo.zip"
        Dim Path As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\CrystalDiskInfo.zip"
        Dim webClient As New WebClient()
        AddHandler webClient.DownloadProgressChanged, AddressOf Download_ProgressChanged14
        webClient.DownloadFileAsync(New Uri(urlAddress), Path)
        Timer55.Enabled = True
    End Sub

#End Region

End Class
