Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.WebRequestMethods
Imports Microsoft.Win32
Imports System.Drawing.Text
Imports System.Threading
Imports System.IO
Imports System.Security.Permissions
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks a yes/no question first. Yes opens the Wi-Fi page of the Settings app through its
    ''' ms-settings URI. No only shows a notice, so nothing is launched unless the user answers Yes.
    ''' </summary>
    Private Sub Button75_Click(sender As Object, e As EventArgs) Handles Button75.Click
        If MsgBox("Does your system have Wi-Fi?", vbYesNo, "BriroVel") = MsgBoxResult.Yes Then
            System.Diagnostics.Process.Start("ms-settings:network-wifisettings")
        Else
            MessageBox.Show("Wi-Fi passwords are not avaialble.", "BriroVel")
        End If
    End Sub

    Private Sub Label55_Click(sender As Object, e As EventArgs) Handles Label55.Click
        ' Timer43 is switched off and PCSUPTIMESIZE is set to 3 in the INI file named by TextBox2
        ' while this routine works. Both are put back (PCSUPTIMESIZE to 0, the timer enabled) at
        ' the end of the Try and again in the Catch, so either way out restores them.
        Try
            Timer43.Enabled = False
            WritePrivateProfileString("MAIN", "PCSUPTIMESIZE", "3", TextBox2.Text)
            ' Each of the five profile names in TextBox40, 39, 41, 42 and 43 is removed by its own
            ' hidden cmd.exe running netsh wlan delete profile. Double quotes are stripped so the
            ' name stays one quoted argument: My "Home" Net becomes "My Home Net". The processes
            ' are started but not waited on, so they run alongside the rest of this routine and
            ' their exit codes are never read.
            Dim pInfo As New ProcessStartInfo("c:\windows\system32\cmd.exe")
            pInfo.WindowStyle = ProcessWindowStyle.Hidden
            pInfo.CreateNoWindow = True
            pInfo.UseShellExecute = False
            pInfo.Arguments = "/c netsh wlan delete profile """ & TextBox40.Text.Replace("""", "") & """"
            System.Diagnostics.Process.Start(pInfo)


            Dim pInfo1 As New ProcessStartInfo("c:\windows\system32\cmd.exe")
            pInfo1.WindowStyle = ProcessWindowStyle.Hidden
            pInfo1.CreateNoWindow = True
            pInfo1.UseShellExecute = False
            pInfo1.Arguments = "/c netsh wlan delete profile """ & TextBox39.Text.Replace("""", "") & """"
            System.Diagnostics.Process.Start(pInfo1)


            Dim pInfo2 As New ProcessStartInfo("c:\windows\system32\cmd.exe")
            pInfo2.WindowStyle = ProcessWindowStyle.Hidden
            pInfo2.CreateNoWindow = True
            pInfo2.UseShellExecute = False
            pInfo2.Arguments = "/c netsh wlan delete profile """ & TextBox41.Text.Replace("""", "") & """"
            System.Diagnostics.Process.Start(pInfo2)

            Dim pInfo3 As New ProcessStartInfo("c:\windows\system32\cmd.exe")
            pInfo3.WindowStyle = ProcessWindowStyle.Hidden
            pInfo3.CreateNoWindow = True
            pInfo3.UseShellExecute = False
            pInfo3.Arguments = "/c netsh wlan delete profile """ & TextBox42.Text.Replace("""", "") & """"
            System.Diagnostics.Process.Start(pInfo3)

            Dim pInfo4 As New ProcessStartInfo("c:\windows\system32\cmd.exe")
            pInfo4.WindowStyle = ProcessWindowStyle.Hidden
            pInfo4.CreateNoWindow = True
            pInfo4.UseShellExecute = False
            pInfo4.Arguments = "/c netsh wlan delete profile """ & TextBox43.Text.Replace("""", "") & """"
            System.Diagnostics.Process.Start(pInfo4)
            ' The results overlay Panel25 is placed at a fixed spot and size and brought to the
            ' front before the INI reset runs. Label245_Click hides it again.
            Panel25.Visible = True
            Panel25.Location = New Drawing.Point(191, 195)
            Panel25.Size = New Drawing.Point(443, 219)
            Panel25.BringToFront()
            Label236.Text = "Done"

            ' Date.Today is passed where a string is expected, so these dates are written in the
            ' current culture's short date format. PCSUPTIMEDATE below is instead always written
            ' month first as MM/dd/yyyy, whatever the culture.
            WritePrivateProfileString("MAIN", "MSUD", Date.Today, TextBox2.Text)
            WritePrivateProfileString("MAIN", "SOFTWAREUPGRADE", Date.Today, TextBox2.Text)

            WritePrivateProfileString("MAIN", "CLEANER", Date.Today, TextBox2.Text)
            WritePrivateProfileString("MAIN", "DEFRAG", Date.Today, TextBox2.Text)
            WritePrivateProfileString("MAIN", "SECURITY", Date.Today, TextBox2.Text)
            WritePrivateProfileString("MAIN", "INSTALLDATE", Date.Today, TextBox2.Text)

            ' FIRSTRUN is emptied and every boot, uptime and crash counter is set to 0, so the
            ' counts start over from this moment.
            WritePrivateProfileString("MAIN", "FIRSTRUN", "", TextBox2.Text)
            WritePrivateProfileString("MAIN", "HOWMANTBOOT", "0", TextBox2.Text)
            WritePrivateProfileString("MAIN", "HOWMANTBOOTSEC", "0", TextBox2.Text)
            WritePrivateProfileString("MAIN", "HOWMANTBOOTMIN", "0", TextBox2.Text)
            WritePrivateProfileString("MAIN", "HOWMANTBOOTHR", "0", TextBox2.Text)
            WritePrivateProfileString("MAIN", "HOWMANTBOOTDAY", "0", TextBox2.Text)
            WritePrivateProfileString("MAIN", "HOWMANYCRASH", "0", TextBox2.Text)
            WritePrivateProfileString("MAIN", "PCSUPTIMEDATE", Date.Now.ToString("MM/dd/yyyy"), TextBox2.Text)
            Label52.Text = Date.Today
            Label263.Text = "IXRORIO Install Date: " & Date.Today()
            Label238.Text = "Done"
            Label247.Text = "Done"
            Dim test As Object
            ' Registry.GetValue returns the given default Nothing when the key or value is absent,
            ' which leaves Label240 blank instead of throwing.
            test = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\ComputerName\ComputerName\", "ComputerName", Nothing)
            Label240.Text = test
            ' Each video controller returned by the WMI query overwrites Label242, so with several
            ' adapters the label shows the last one returned. With none, it keeps its old text.
            Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher("Select Name from Win32_VideoController")
            For Each handle As ManagementObject In searcher.Get()
                Label242.Text = handle.GetPropertyValue("Name")
            Next
            ' Process.Start throws if this executable is not in the startup folder. Control then
            ' jumps to the Catch, so Label249 is not set to Done and the system protection dialog
            ' is not opened.
            System.Diagnostics.Process.Start(Application.StartupPath & "\IXRORIO_RAA_1.exe")

            Label249.Text = "Done"
            WritePrivateProfileString("MAIN", "PCSUPTIMESIZE", "0", TextBox2.Text)
            Timer43.Enabled = True

            System.Diagnostics.Process.Start("SystemPropertiesProtection.exe")


        Catch ex As Exception
            ' The INI write has its own Try so that a failure there cannot skip re-enabling
            ' Timer43 or showing the error message.
            Try
                WritePrivateProfileString("MAIN", "PCSUPTIMESIZE", "0", TextBox2.Text)
            Catch
            End Try
            Timer43.Enabled = True
            MessageBox.Show("An error occured: " & ex.Message, "BriroVel")
        End Try

    End Sub

    Private Sub Label244_Click(sender As Object, e As EventArgs) Handles Label244.Click
        ' Runs slmgr /xpr through cmd.exe in a minimized window. slmgr reports the activation
        ' expiry in its own dialog.
        Shell("c:\windows\system32\cmd.exe /c slmgr /xpr", vbMinimizedFocus)
    End Sub

    Private Sub Label239_Click(sender As Object, e As EventArgs) Handles Label239.Click
        ' The values 7600, 7601, 9600, 9400 and 9200 in TextBox3 all open the classic System
        ' Properties applet. Any other text, including an empty box, opens the About page of
        ' Settings.
        If TextBox3.Text = "7600" Then
            System.Diagnostics.Process.Start("sysdm.cpl")
        Else
            If TextBox3.Text = "7601" Then
                System.Diagnostics.Process.Start("sysdm.cpl")
            Else
                If TextBox3.Text = "9600" Then
                    System.Diagnostics.Process.Start("sysdm.cpl")
                Else
                    If TextBox3.Text = "9400" OrElse TextBox3.Text = "9200" Then
                        System.Diagnostics.Process.Start("sysdm.cpl")
                    Else
                        System.Diagnostics.Process.Start("ms-settings:about")
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Label241_Click(sender As Object, e As EventArgs) Handles Label241.Click
        System.Diagnostics.Process.Start("devmgmt.msc")
    End Sub

    Private Sub Label243_Click(sender As Object, e As EventArgs) Handles Label243.Click
        ' These tests convert the text and compare it as a number. 7600 and 7601 only show the
        ' slui hint, 9200 and above run changepk.exe, and a value between them, such as 9000, does
        ' nothing.
        If TextBox3.Text = 7601 Then
            MsgBox("To change the product key in Windows® 7 press the Windows Key and R at the same time, type in slui 3 and click Ok.", vbInformation, "Windows® Activation Helper")
        End If
        If TextBox3.Text = 7600 Then
            MsgBox("To change the product key in Windows® 7 press the Windows Key and R at the same time, type in slui 3 and click Ok.", vbInformation, "Windows® Activation Helper")
        End If
        If TextBox3.Text >= 9200 Then
            Shell("c:\windows\system32\cmd.exe /c changepk.exe", vbMinimizedFocus)
        End If
    End Sub

    Private Sub Label245_Click(sender As Object, e As EventArgs) Handles Label245.Click
        ' Closes the results overlay that Label55_Click opened.
        Panel25.Visible = False
    End Sub

    Private Sub Label194_Click(sender As Object, e As EventArgs) Handles Label194.Click, Label186.Click, Label187.Click, Label195.Click
        ' One handler serves the four address labels filled by ComboBox1_SelectedIndexChanged.
        ' sender is late bound, so whichever label was clicked has its own Text copied.
        Clipboard.Clear()
        Clipboard.SetText(sender.Text)

    End Sub

    Private Sub Button74_Click(sender As Object, e As EventArgs) Handles Button74.Click
        ' The probe result is stored in TextBox8 as "online" or "offonline". The download buttons
        ' in this file start only on the exact text "online", so any other value counts as
        ' offline.
        If IsHttpsAvailable("https://www.helpdesk-vendor.example") Then
            TextBox8.Text = "online"
            Label260.Text = ("Your device is online")
            Panel55.Visible = False
            ' Button132_Click runs only when none of the listed panels and labels is visible. Any
            ' single one of them being shown suppresses it.
            If Panel26.Visible = True Then

            Else
                If Panel27.Visible = True Then

                Else
                    If Panel29.Visible = True Then

                    Else
                        If Panel40.Visible = True Then

                        Else
                            If Panel45.Visible Then

                            Else
                                If Label103.Visible = True Then

                                Else
                                    If Label178.Visible = True Then

                                    Else
                                        If Label303.Visible = True Then

                                        Else
                                            If Label305.Visible = True Then

                                            Else


                                                Button132_Click(Button132, EventArgs.Empty)
                                            End If
                                        End If


                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Else ' means the url was offline 
            TextBox8.Text = "offonline"
            Label260.Text = ("Your device is offline")
            If Label80.Visible = True Then

            Else


                ' When offline and Label80 is hidden, the flow panel is shown at a fixed position.
                ' Panel26 is moved to child index 2, the third slot in the flow order, and Panel55
                ' is shown as well.
                FlowLayoutPanel2.Location = New Point(515, 53)
                FlowLayoutPanel2.Size = New Drawing.Point(310, 556)
                FlowLayoutPanel2.Visible = True
                FlowLayoutPanel2.Controls.SetChildIndex(Panel26, 2)
                Panel55.Visible = True
            End If
        End If
        ' Button1_Click runs after both branches, whether the probe succeeded or not.
        Button1_Click(Button1, EventArgs.Empty)
    End Sub
    Function IsHttpsAvailable(ByVal url As String) As Boolean

        Try
            ' GetResponse throws a WebException for 4xx and 5xx replies as well as for timeouts,
            ' name lookup and connection failures. All of these land in the Catch and give False.
            ' Because the 3000 ms timeout applies per request and this is called from a click and
            ' a timer tick, the UI can wait up to about that long.
            Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "GET"
            request.Timeout = 3000 ' Adjust as needed

            ' Optional: Follow redirects
            request.AllowAutoRedirect = True

            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                ' It responded, so the network is up.
                ' Accept status codes in the success/redirect headers
                Dim statusCode As Integer = CInt(response.StatusCode)
                ' Redirects are followed, so the status checked is that of the final reply. For
                ' example, a 200 gives True, while a 404 never reaches this line because
                ' GetResponse throws.
                Return statusCode >= 200 AndAlso statusCode < 400
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Timer22_Tick(sender As Object, e As EventArgs) Handles Timer22.Tick
        ' The + between a string and a number adds numerically, so "0" becomes 1. On the tick that
        ' makes it 10, the connectivity check runs and the counter restarts at 0, so the probe
        ' fires once every ten ticks of Timer22.
        TextBox51.Text = TextBox51.Text + 1
        If TextBox51.Text = "10" Then
            Button74_Click(Button74, EventArgs.Empty)
            TextBox51.Text = "0"
        End If
    End Sub
    Private Sub Button76_Click(sender As Object, e As EventArgs) Handles Button76.Click
        ' On Error Resume Next lets each following line run even if an earlier one fails, for
        ' example a form that cannot be closed.
        On Error Resume Next
        ' Nothing happens when Panel6 is already shown. Otherwise the other forms are closed, the
        ' side labels are recoloured and Panel6 becomes the only visible content panel.
        If Panel6.Visible = True Then

        Else


            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()
            ' The caption names the theme the button would switch to, so "Dark Mode" here means
            ' light colours are applied. In both branches a red Label4 is left untouched, and
            ' Label8 always ends up Silver with black text.
            If Button115.Text = "Dark Mode" Then
                Label2.BackColor = SystemColors.Control

                Label2.ForeColor = Color.Black

                Label14.BackColor = SystemColors.Control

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
                Label8.BackColor = Color.Silver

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
                    Label4.BackColor = Color.FromArgb(54, 54, 54)
                    Label4.ForeColor = Color.White
                End If
                Label5.BackColor = Color.FromArgb(54, 54, 54)
                Label5.ForeColor = Color.White
                Label6.BackColor = Color.FromArgb(54, 54, 54)
                Label6.ForeColor = Color.White
                Label7.BackColor = Color.FromArgb(54, 54, 54)
                Label7.ForeColor = Color.White
                Label8.BackColor = Color.Silver
                Label8.ForeColor = Color.Black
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

            ' Every other content panel listed is hidden before Panel6 is placed at its fixed
            ' location and size.
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            Panel5.Visible = False
            Panel6.Visible = True
            Panel7.Visible = False
            Panel8.Visible = False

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
            Panel6.Location = New Point(182, 57)
            Panel6.Size = New Drawing.Point(636, 545)
        End If
    End Sub

    Private Sub Button78_Click(sender As Object, e As EventArgs) Handles Button78.Click

        On Error Resume Next
        ' Because this notice comes before the check, it is shown on every click, even while a
        ' download is already running.
        MessageBox.Show("You are downloading a 3rd party application Desktop Icon Save and Restore.", "BriroVel")

        ' The "Downloading" caption keeps a second download from starting. Only the timer and
        ' completion handlers set the caption back.
        If Button78.Text = "Downloading" Then
            Exit Sub
        Else
            ' This only arms the download. Timer23 does the work on its next tick, so the click
            ' returns at once.
            If TextBox8.Text = "online" Then
                ProgressBar7.Visible = True
                Timer23.Enabled = True
                Button78.Text = "Downloading"
            Else
                MessageBox.Show("Unable to find www.helpdesk-vendor.example. Please make sure your device is online.", "BriroVel")
            End If
        End If
    End Sub
    Private Sub Timer23_Tick(sender As Object, e As EventArgs) Handles Timer23.Tick
        On Error Resume Next
        ' The URL and file name come from the INI file named by TextBox1. TextBox23 and TextBox24
        ' are shared by all three download timers in this file, and the poll timer later launches
        ' whatever file name TextBox24 holds at that moment.
        TextBox23.Text = ReadINI("MAIN", "DESKTOPRESTORE.URL", TextBox1.Text)
        TextBox24.Text = ReadINI("MAIN", "DESKTOPRESTORE.FILENAME", TextBox1.Text)
        ' Disabling the timer on its first tick makes it fire only once per click.
        Timer23.Enabled = False
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\EvnoVio\")
        Dim webClient As New WebClient
        Dim ImageURL23 As String = TextBox23.Text
        Dim ImageLocation23 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\EvnoVio\" & TextBox24.Text
        AddHandler webClient.DownloadProgressChanged, AddressOf Download_ProgressChanged5
        AddHandler webClient.DownloadFileCompleted, AddressOf DesktopRestoreDownload_Completed
        ' Err is cleared right before the call so that Err.Number reflects only the download
        ' start. An empty or malformed URL makes New Uri throw, which leaves Err.Number nonzero
        ' and resets the button.
        Err.Clear()
        webClient.DownloadFileAsync(New Uri(ImageURL23), ImageLocation23)
        ' A zero Err.Number only means the transfer was started. Timer24 then polls for the
        ' finished file, while a failure after the start arrives through
        ' DesktopRestoreDownload_Completed.
        If Err.Number = 0 Then
            Timer24.Enabled = True
        Else
            Button78.Text = "Desktop Restore Software"
            MessageBox.Show("An error occured trying to download Desktop Restore Software, Please try again.", "BriroVel")
        End If
    End Sub
    Private Sub DesktopRestoreDownload_Completed(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        ' Hands the completion result to EndFailedDownload, together with the poll timer, the
        ' button, its idle caption and the error text for this tool.
        EndFailedDownload(e, Timer24, Button78, "Desktop Restore Software", "An error occured trying to download Desktop Restore Software, Please try again.")
    End Sub
    Private Sub Timer24_Tick(sender As Object, e As EventArgs) Handles Timer24.Tick
        ' Once ProgressBar7 reads 100, the timer stops itself, restores the caption and launches
        ' the saved file. A launch error is shown in a message box instead of propagating.
        If ProgressBar7.Value = 100 Then
            Timer24.Enabled = False
            Button78.Text = "Desktop Restore Software"
            Try
                System.Diagnostics.Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\EvnoVio\" & TextBox24.Text)
            Catch ex As Exception
                MessageBox.Show("An error occured trying to run Desktop Restore Software, Please download the update again.", "BriroVel")
            End Try
        End If
    End Sub
    Private Sub Button77_Click(sender As Object, e As EventArgs) Handles Button77.Click

        On Error Resume Next
        ' Same flow as Button78_Click, using Timer25, Timer26 and ProgressBar6.
        MessageBox.Show("You are downloading a 3rd party application Rufus a tool to Create bootable USB drives.", "BriroVel")

        If Button77.Text = "Downloading" Then
            Exit Sub
        Else
            If TextBox8.Text = "online" Then
                ProgressBar6.Visible = True
                Timer25.Enabled = True
                Button77.Text = "Downloading"
            Else
                MessageBox.Show("Unable to find www.helpdesk-vendor.example. Please make sure your device is online.", "BriroVel")
            End If
        End If
    End Sub
    Private Sub Timer25_Tick(sender As Object, e As EventArgs) Handles Timer25.Tick
        On Error Resume Next
        ' Same one-shot pattern as Timer23_Tick, reading this tool's URL and file name keys and
        ' handing off to Timer26.
        TextBox23.Text = ReadINI("MAIN", "RUFUS.URL", TextBox1.Text)
        TextBox24.Text = ReadINI("MAIN", "RUFUS.FILENAME", TextBox1.Text)
        Timer25.Enabled = False
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\EvnoVio\")
        Dim webClient As New WebClient
        Dim ImageURL25 As String = TextBox23.Text
        Dim ImageLocation25 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\EvnoVio\" & TextBox24.Text
        AddHandler webClient.DownloadProgressChanged, AddressOf Download_ProgressChanged6
        AddHandler webClient.DownloadFileCompleted, AddressOf RufusDownload_Completed
        Err.Clear()
        webClient.DownloadFileAsync(New Uri(ImageURL25), ImageLocation25)
        If Err.Number = 0 Then
            Timer26.Enabled = True
        Else
            Button77.Text = "Rufus Software"
            MessageBox.Show("An error occured trying to download Rufus Software, Please try again.", "BriroVel")
        End If
    End Sub
    Private Sub RufusDownload_Completed(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        ' Same hand-off as DesktopRestoreDownload_Completed, with Timer26 and Button77.
        EndFailedDownload(e, Timer26, Button77, "Rufus Software", "An error occured trying to download Rufus Software, Please try again.")
    End Sub
    Private Sub Timer26_Tick(sender As Object, e As EventArgs) Handles Timer26.Tick
        ' Waits for ProgressBar6 to reach 100, then stops, restores the caption and launches the
        ' file named in TextBox24.
        If ProgressBar6.Value = 100 Then
            Timer26.Enabled = False
            Button77.Text = "Rufus Software"
            Try
                System.Diagnostics.Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\EvnoVio\" & TextBox24.Text)
            Catch ex As Exception
                MessageBox.Show("An error occured trying to run Rufus Software, Please download the update again.", "BriroVel")
            End Try
        End If
    End Sub
    Private Sub Label49_Click(sender As Object, e As EventArgs) Handles Label49.Click
        ' Button9.Enabled picks the path. When it is enabled, the flow panel is shown (brought to
        ' front only if Label80 is hidden), Button89 gets focus and Panel29 is shown. Otherwise
        ' Panel3 is re-enabled and the Panel4 overlay hidden.
        If Button9.Enabled = True Then
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Drawing.Point(310, 556)
            FlowLayoutPanel2.Visible = True
            If Label80.Visible = True Then

            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Button89.Select()
            Panel29.Visible = True
        Else
            Panel3.Enabled = True
            Panel4.Visible = False
        End If
    End Sub
    Private Sub Label136_Click(sender As Object, e As EventArgs) Handles Label136.Click
        ' These close labels each re-enable the panel underneath and hide their overlay. The
        ' parent panel stays disabled until the matching label is clicked.
        Panel15.Enabled = True
        Panel16.Visible = False
    End Sub
    Private Sub Label184_Click(sender As Object, e As EventArgs) Handles Label184.Click
        Panel17.Enabled = True
        Panel18.Visible = False
    End Sub
    Private Sub Label185_Click(sender As Object, e As EventArgs) Handles Label185.Click
        Panel17.Enabled = True
        Panel19.Visible = False
    End Sub
    Private Sub Label199_Click(sender As Object, e As EventArgs) Handles Label199.Click
        Panel17.Enabled = True
        Panel20.Visible = False
    End Sub

    Private Sub Button52_Click(sender As Object, e As EventArgs) Handles Button52.Click
        ' Opens the available-networks flyout through its shell URI.
        ProcessRunner.OpenShellItem("ms-availablenetworks:")
    End Sub

    ''' <summary>
    ''' The printer maker buttons on Panel18 open that maker's driver download page.
    ''' </summary>
    Private Sub Button53_Click(sender As Object, e As EventArgs) Handles Button53.Click, Button54.Click, Button55.Click, Button56.Click, Button57.Click, Button58.Click
        ' Matches on the late-bound sender.Name. A button name not listed does nothing.
        Select Case sender.Name
            Case "Button53" : ProcessRunner.OpenUrl("https://www.dell.com/support/home/en-us?app=drivers&c=us&l=en&~ck=mn")
            Case "Button54" : ProcessRunner.OpenUrl("https://www.kodak.com/en/consumer/page/support")
            Case "Button55" : ProcessRunner.OpenUrl("https://www.usa.canon.com/internet/portal/us/home/support/drivers-downloads")
            Case "Button56" : ProcessRunner.OpenUrl("https://www.brother-usa.com/brother-support/driver-downloads")
            Case "Button57" : ProcessRunner.OpenUrl("https://epson.com/Support/sl/s")
            Case "Button58" : ProcessRunner.OpenUrl("https://support.hp.com/us-en/drivers/printers")
        End Select
    End Sub

    Private Sub Button39_Click(sender As Object, e As EventArgs) Handles Button39.Click
        ProcessRunner.OpenUrl(DnsService.SetupHelpUrl)
    End Sub

    ''' <summary>
    ''' Shows the Cloudflare addresses of the resolver picked in ComboBox1 (its items are the
    ''' names of DnsService.CloudflareOptions, in the same order).
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim resolver = DnsService.CloudflareOptions(ComboBox1.SelectedIndex)
        ' These four labels are the ones whose text Label194_Click copies to the clipboard.
        Label186.Text = resolver.PreferredV4
        Label187.Text = resolver.AlternateV4
        Label195.Text = resolver.PreferredV6
        Label194.Text = resolver.AlternateV6
    End Sub

    ''' <summary>
    ''' Notes are saved as they are typed, to the notes file the Notes page of MainForm reads.
    ''' </summary>
    Private Sub TextBox26_TextChanged(sender As Object, e As EventArgs) Handles TextBox26.TextChanged
        ' The whole file is rewritten on every text change, so each keystroke causes a write. The
        ' directory is ensured first so that the write does not fail when it does not exist yet.
        AppPaths.EnsureConfigDirectory()
        IO.File.WriteAllText(AppPaths.NotesFile, TextBox26.Text)
    End Sub
    Private Sub Label222_Click(sender As Object, e As EventArgs) Handles Label222.Click
        Panel8.Enabled = True
        Panel22.Visible = False
    End Sub
    Private Sub Label223_Click(sender As Object, e As EventArgs) Handles Label223.Click

        ' DSL2 is read from the INI file named by TextBox2. The default defrag path in any letter
        ' case, bare "dfrgui.exe" or an empty value all give the compact 51-pixel panel with
        ' Button114 hidden. Anything else, such as D:\Tools\defrag.exe, gives a 90-pixel panel
        ' with the labels moved down to y 35 and Button114 shown.
        Dim dsl2 As String = ReadINI("MAIN", "DSL2", TextBox2.Text)
        If String.Equals(dsl2, "c:\windows\system32\dfrgui.exe", StringComparison.OrdinalIgnoreCase) Then
            Panel36.Size = New Point(615, 51)
            Label213.Location = New Point(215, 15)
            Label219.Location = New Point(403, 15)
            Button114.Visible = False
        Else : If dsl2 = "C:\WINDOWS\system32\dfrgui.exe" Then
                Panel36.Size = New Point(615, 51)
                Label213.Location = New Point(215, 15)
                Label219.Location = New Point(403, 15)
                Button114.Visible = False
            Else : If dsl2 = "C:\Windows\system32\dfrgui.exe" Then
                    Panel36.Size = New Point(615, 51)
                    Label213.Location = New Point(215, 15)
                    Label219.Location = New Point(403, 15)
                    Button114.Visible = False
                Else : If dsl2 = "dfrgui.exe" Then
                        Panel36.Size = New Point(615, 51)
                        Label213.Location = New Point(215, 15)
                        Label219.Location = New Point(403, 15)
                        Button114.Visible = False
                    Else
                        If dsl2 = "" Then
                            Panel36.Size = New Point(615, 51)
                            Label213.Location = New Point(215, 15)
                            Label219.Location = New Point(403, 15)
                            Button114.Visible = False
                        Else

                            Panel36.Size = New Point(615, 90)
                            Label213.Location = New Point(215, 35)
                            Label219.Location = New Point(403, 35)
                            Button114.Visible = True
                        End If
                    End If
                End If
            End If
        End If
        ' Whichever layout was chosen, Panel21 is re-enabled and the Panel23 overlay hidden.
        Panel21.Enabled = True
        Panel23.Visible = False
    End Sub
    Private Sub Label229_Click(sender As Object, e As EventArgs) Handles Label229.Click
        Panel17.Enabled = True
        Panel24.Visible = False
    End Sub
    Private Sub Timer27_Tick(sender As Object, e As EventArgs) Handles Timer27.Tick
        ' Polls until the download folder exists, opens it once in Explorer and then stops. While
        ' the folder is missing, the timer keeps ticking.
        Dim folder1 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\EvnoVio\"
        If Directory.Exists(folder1) Then
            System.Diagnostics.Process.Start(folder1)
            Timer27.Enabled = False
        End If
    End Sub
    Private Sub Button80_Click(sender As Object, e As EventArgs) Handles Button80.Click

        On Error Resume Next

        ' If the tool is already present under the local application data folder, it is started
        ' and no download happens.
        If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\PCHealthCheck\PCHealthCheck.exe") Then
            System.Diagnostics.Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\PCHealthCheck\PCHealthCheck.exe")
            Exit Sub
        Else


            MessageBox.Show("You are downloading a 3rd party application PC Health Check.", "BriroVel")

            If Button80.Text = "Downloading" Then
                Exit Sub
            Else
                ' Uses the same TextBox8 flag as the other downloads, so it depends on the last
                ' connectivity probe.
                If TextBox8.Text = "online" Then
                    ProgressBar8.Visible = True
                    Timer28.Enabled = True
                    Button80.Text = "Downloading"
                Else
                    MessageBox.Show("Unable to find www.github.com. Please make sure your device is online.", "BriroVel")
                End If
            End If
        End If
    End Sub
    Private Sub Timer28_Tick(sender As Object, e As EventArgs) Handles Timer28.Tick
        On Error Resume Next
        ' Same one-shot pattern as Timer23_Tick, but the file is saved to a different desktop
        ' folder and Timer29 takes over on success.
        TextBox23.Text = ReadINI("MAIN", "WHYNOTWIN11.URL", TextBox1.Text)
        TextBox24.Text = ReadINI("MAIN", "WHYNOTWIN11.FILENAME", TextBox1.Text)
        Timer28.Enabled = False
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\")
        Dim webClient As New WebClient
        Dim ImageURL28 As String = TextBox23.Text
        Dim ImageLocation28 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\" & TextBox24.Text
        AddHandler webClient.DownloadProgressChanged, AddressOf Download_ProgressChanged7
        AddHandler webClient.DownloadFileCompleted, AddressOf HealthCheckDownload_Completed
        Err.Clear()
        webClient.DownloadFileAsync(New Uri(ImageURL28), ImageLocation28)
        If Err.Number = 0 Then
            Timer29.Enabled = True
        Else
            Button80.Text = "Windows® 11 Sytem requirements"
            MessageBox.Show("An error occured trying to download Windows® 11 Sytem requirements, Please try again.", "BriroVel")
        End If
    End Sub
    Private Sub HealthCheckDownload_Completed(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        ' Same hand-off as the other completion handlers, with Timer29 and Button80.
        EndFailedDownload(e, Timer29, Button80, "Windows® 11 Sytem requirements", "An error occured trying to download Windows® 11 Sytem requirements, Please try again.")
    End Sub


End Class
