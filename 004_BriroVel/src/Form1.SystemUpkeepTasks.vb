' Runs the system upkeep actions of the main form: Windows Update, the software upgrade tool, disk
' cleanup, security software and a setup panel. Most launch handlers read a program path or URI
' from an INI file through ReadINI, start it with Process.Start, then write today's date under a
' MAIN key of the INI file named in TextBox2 and repaint their tile green with "Last Run: Today".
' Several handlers place one companion form against this window's right edge and close the others,
' so at most one of them stays open. When a configured cleanup or security program cannot be
' found, the handler offers to run the setup handler Button40_Click_1 instead. Timer17 polls a
' download progress bar and starts the downloaded file once it is full.
Imports System
Imports System.Security.Permissions
Imports System.Security
Imports System.Security.Principal
Imports System.Threading
Imports Microsoft.Win32
Imports System.Management
Imports System.Net.Mail
Imports System.ServiceProcess
Imports System.Drawing.Drawing2D
Imports WPC = Microsoft.WindowsAPICodePack
Imports System.Diagnostics
Imports System.Net.NetworkInformation

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every tick but acts only when ProgressBar4 is exactly 100, launching the file named
    ''' in TextBox24 from the downloads folder on the desktop. CheckBox5 and CheckBox6 are
    ''' re-enabled whether or not the start succeeds, so the user is not left with them locked.
    ''' </summary>
    Private Sub Timer17_Tick(sender As Object, e As EventArgs) Handles Timer17.Tick
        If ProgressBar4.Value = 100 Then
            ' The timer is switched off before the launch so that later ticks cannot start the
            ' same file again.
            Timer17.Enabled = False
            Button24.Text = "Windows® Media Creation Tool"
            Try
                Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\" & TextBox24.Text)
                CheckBox5.Enabled = True
                CheckBox6.Enabled = True
            Catch ex As Exception
                MessageBox.Show("An error occured trying to run Windows Media Creation Tool, Please download the update again.", "BriroVel")
                CheckBox5.Enabled = True
                CheckBox6.Enabled = True
            End Try
        End If
    End Sub

    Private Sub Button43_Click(sender As Object, e As EventArgs) Handles Button43.Click
        Try

            Dim spaccing As Integer
            ' The form width is the X offset that puts Form7's left edge on this form's right
            ' edge, e.g. a form at X=100 and 850 wide puts Form7 at X=950 with the same Y.
            spaccing = Me.Width
            Form7.Show()
            Form7.Location = New Point(Me.Location.X + spaccing, Me.Location.Y)
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form8.Close()
            Form12.Close()
            ' Only these five values of TextBox3 start wuapp.exe. Any other value, including an
            ' empty box, opens the Settings page by URI.
            If TextBox3.Text = "7600" Then
                Process.Start("wuapp.exe")
            Else
                If TextBox3.Text = "7601" Then
                    Process.Start("wuapp.exe")
                Else
                    If TextBox3.Text = "9600" Then
                        Process.Start("wuapp.exe")
                    Else
                        If TextBox3.Text = "9400" OrElse TextBox3.Text = "9200" Then
                            Process.Start("wuapp.exe")
                        Else
                            Process.Start("ms-settings:windowsupdate")
                        End If
                    End If
                End If
            End If
            ' The date is stored only after Process.Start returns, so a failed launch leaves both
            ' the MSUD entry and the tile unchanged. The Date is turned into text by implicit
            ' conversion, so its format follows the current culture.
            WritePrivateProfileString("MAIN", "MSUD", Date.Today, TextBox2.Text)
            Button43.FlatStyle = FlatStyle.Flat
            Button43.BackColor = Color.FromArgb(196, 232, 212)
            Button43.ForeColor = Color.Black
            Button43.FlatAppearance.BorderColor = Color.Green
            Panel33.BackColor = Color.Green
            Label210.BackColor = Color.Green
            Label216.BackColor = Color.Green
            Label210.ForeColor = Color.White
            Label216.ForeColor = Color.White
            Label216.Text = " Last Run: Today"
            Label216.TextAlign = ContentAlignment.MiddleRight

        Catch ex As Exception
            MessageBox.Show("Error opening Microsoft Update.", "BriroVel")
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the mouse button pressed. Left reads the DATACHECK flag from the INI file named in
    ''' TextBox1 rather than TextBox2. When the flag is "1", it launches PCSSU.exe from the folder
    ''' in TextBox11 and records SOFTWAREUPGRADE. For any other flag it shows the progress panel and
    ''' starts Timer50, Timer35 and Timer36. Right opens a web page in the default browser.
    ''' </summary>
    Private Sub Button59_MouseDown(sender As Object, e As MouseEventArgs) Handles Button59.MouseDown
        If e.Button = MouseButtons.Left Then
            ' The flag is kept in Label275 and the test below compares the label's text, so
            ' anything other than "1" (an empty or missing entry included) takes the Else branch.
            Label275.Text = ReadINI("MAIN", "DATACHECK", TextBox1.Text)
            Try
                If Label275.Text = "1" Then
                    Form2.Close()
                    Form3.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                    Form12.Close()
                    ' The window is minimized before the launch so the upgrade tool is not hidden
                    ' behind it.
                    Me.WindowState = FormWindowState.Minimized
                    Process.Start(TextBox11.Text & "\PCSSU.exe")
                    WritePrivateProfileString("MAIN", "SOFTWAREUPGRADE", Date.Today, TextBox2.Text)
                    Button59.FlatStyle = FlatStyle.Flat
                    Button59.BackColor = Color.FromArgb(196, 232, 212)
                    Button59.ForeColor = Color.Black
                    Button59.FlatAppearance.BorderColor = Color.Blue
                    Panel34.BackColor = Color.Green
                    Label206.BackColor = Color.Green
                    Label211.BackColor = Color.Green
                    Label217.BackColor = Color.Green
                    Label206.ForeColor = Color.White
                    Label211.ForeColor = Color.White
                    Label217.ForeColor = Color.White
                    Label217.Text = " Last Run: Today"
                    Label217.TextAlign = ContentAlignment.MiddleRight
                Else
                    ' Hides the progress bar and disables Panel21, then places FlowLayoutPanel2 at
                    ' a fixed position and size. Label303 is moved to child index 1, making it the
                    ' second item in the panel's flow order.
                    Label285.Visible = False
                    ProgressBar9.Visible = False
                    Panel21.Enabled = False
                    FlowLayoutPanel2.Location = New Point(515, 53)
                    FlowLayoutPanel2.Size = New Size(310, 556)
                    FlowLayoutPanel2.Visible = True
                    FlowLayoutPanel2.Controls.SetChildIndex(Label303, 1)
                    ' The panel is brought to the front only while Label80 is hidden. When Label80
                    ' is visible, the stacking order is left as it is.
                    If Label80.Visible = True Then
                        'don't do anything
                    Else
                        FlowLayoutPanel2.BringToFront()
                    End If
                    Label305.Visible = True
                    Timer50.Enabled = True
                    ' The progress bar is reset to 0 before the timers start, so they begin
                    ' counting from empty.
                    ProgressBar9.Value = 0
                    Timer35.Enabled = True
                    Timer36.Enabled = True
                End If
            Catch ex As Exception
                MessageBox.Show("Error opening Software Upgrades.", "BriroVel")
                ' When the start fails, BriroVel.exe is launched from the same folder held in
                ' TextBox11.
                Process.Start(TextBox11.Text & "\BriroVel.exe")
            End Try
        End If
        ' This is a separate test from the left-button one, so its failure message is independent
        ' of the branch above.
        If e.Button = MouseButtons.Right Then
            Try
                Dim address As String = "https://www.vendorsite.example/advancedpreferredsoftware.html"
                Process.Start(address)
            Catch ex As Exception
                MessageBox.Show("Unable to find www.vendorsite.example. Please make sure your device is online.", "BriroVel")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A right-click always launches Disk Cleanup from its fixed system path, whatever DUL2 holds.
    ''' A Button's Click event is raised only for the left button, so this does not also run
    ''' Button60_Click.
    ''' </summary>
    Private Sub Button60_MouseDown(sender As Object, e As MouseEventArgs) Handles Button60.MouseDown
        Try
            If e.Button = MouseButtons.Right Then
                Process.Start("C:\Windows\system32\cleanmgr.exe")
            End If
        Catch ex As Exception
            MessageBox.Show("Error opening Disk Cleanup Software.", "BriroVel")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the DUL2 entry and handles three cases. The Disk Cleanup path must exist on disk,
    ''' otherwise the handler stops with a message. The Storage Sense URI shows Form2 beside this
    ''' window. Any other value must be an existing file, otherwise the user is offered setup. Only
    ''' then is DUL2 started and the CLEANER date recorded.
    ''' </summary>
    Private Sub Button60_Click(sender As Object, e As EventArgs) Handles Button60.Click
        Try
            TextBox53.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
            If TextBox53.Text = "C:\Windows\system32\cleanmgr.exe" Then
                ' The empty Then branch lets execution continue only when the file exists.
                If My.Computer.FileSystem.FileExists("C:\Windows\system32\cleanmgr.exe") Then

                Else
                    MessageBox.Show("Unable to find Disk Cleanup, install the Windows Server Desktop Experience.", "BriroVel")
                    Exit Sub
                End If
            End If
            TextBox53.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
            If TextBox53.Text = "ms-settings:storagesense" Then
                Dim spaccing As Integer
                spaccing = Me.Width
                Form2.Show()
                Form2.Location = New Point(Me.Location.X + spaccing, Me.Location.Y)
                Form3.Close()
                Form4.Close()
                Form5.Close()
                Form6.Close()
                Form7.Close()
                Form8.Close()
                Form12.Close()
            Else
                Form2.Close()
                Form3.Close()
                Form4.Close()
                Form5.Close()
                Form6.Close()
                Form7.Close()
                Form8.Close()
                Form12.Close()
                ' FileExists is false for an empty value or for anything that is not a plain file
                ' path, so every such value other than the Storage Sense URI ends at the setup
                ' prompt.
                If My.Computer.FileSystem.FileExists(TextBox53.Text) Then

                Else
                    ' Both answers exit without launching anything or recording a date. Yes hands
                    ' over to the setup handler.
                    Select Case MsgBox("Unable to your find your Disk Cleanup software, would you like to setup System Upkeep?", vbYesNo, "BriroVel")
                        Case vbYes
                            Button40_Click_1(Button40, EventArgs.Empty)
                            Exit Sub
                        Case vbNo
                            MessageBox.Show("When you are ready click the setup button below to setup System Upkeep.")
                            Exit Sub
                    End Select
                End If
            End If
            Dim DUL2 As String
            DUL2 = ReadINI("MAIN", "DUL2", TextBox2.Text)
            ' Process.Start takes both a file path and an ms-settings URI here, since it goes
            ' through the shell.
            Process.Start(DUL2)
            WritePrivateProfileString("MAIN", "CLEANER", Date.Today, TextBox2.Text)
            Button60.FlatStyle = FlatStyle.Flat
            Button60.BackColor = Color.FromArgb(196, 232, 212)
            Button60.ForeColor = Color.Black
            Button60.FlatAppearance.BorderColor = Color.Blue
            ' Button64 is repainted along with Button60, so both buttons show the cleanup as done.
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
        Catch ex As Exception
            MessageBox.Show("Error opening Disk Cleanup Software.", "BriroVel")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the AVL2 entry. An "explorer.exe windowsdefender:" value is rewritten in the INI file
    ''' to the bare "windowsdefender:" URI, and both forms show Form4 beside this window. Any other
    ''' value must exist as a file. The entry is then read again and started, and the SECURITY date
    ''' is recorded.
    ''' </summary>
    Private Sub Button62_Click_1(sender As Object, e As EventArgs) Handles Button62.Click
        Try
            TextBox53.Text = ReadINI("MAIN", "AVL2", TextBox2.Text)
            If TextBox53.Text = "explorer.exe windowsdefender:" Then
                ' The rewrite happens before the read below, so the value started in this same
                ' click is already the bare URI.
                WritePrivateProfileString("MAIN", "AVL2", "windowsdefender:", TextBox2.Text)
                Dim spaccing As Integer
                spaccing = Me.Width
                Form4.Show()
                Form4.Location = New Point(Me.Location.X + spaccing, Me.Location.Y)
                Form2.Close()
                Form3.Close()
                Form5.Close()
                Form6.Close()
                Form7.Close()
                Form8.Close()
                Form12.Close()
            Else
                If TextBox53.Text = "windowsdefender:" Then
                    Dim spaccing As Integer
                    spaccing = Me.Width
                    Form4.Show()
                    Form4.Location = New Point(Me.Location.X + spaccing, Me.Location.Y)
                    Form2.Close()
                    Form3.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                    Form12.Close()
                Else
                    Form2.Close()
                    Form3.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                    Form12.Close()
                    ' The value is tested as a whole string, so an entry that carries arguments
                    ' after the executable path is not found as a file here.
                    If My.Computer.FileSystem.FileExists(TextBox53.Text) Then

                    Else
                        Select Case MsgBox("Unable to your find your Security software, would you like to setup System Upkeep?", vbYesNo, "BriroVel")
                            Case vbYes
                                Button40_Click_1(Button40, EventArgs.Empty)
                                Exit Sub
                            Case vbNo
                                MessageBox.Show("When you are ready click the setup button below to setup System Upkeep.")
                                Exit Sub
                        End Select
                    End If
                End If
            End If
            Dim AVL2 As String
            AVL2 = ReadINI("MAIN", "AVL2", TextBox2.Text)
            ' Process.Start(String) treats its whole argument as a file name. The known values
            ' that need a command-line switch are therefore split into FileName and Arguments
            ' through ProcessStartInfo.
            If AVL2 = "C:\Program Files\Trend Micro\Titanium\ShorcutLauncher.exe -OpenMainConsole" Then
                Dim TMAV As New ProcessStartInfo()
                TMAV.FileName = "C:\Program Files\Trend Micro\Titanium\ShorcutLauncher.exe"
                TMAV.Arguments = " -OpenMainConsole"
                Process.Start(TMAV)
                Form2.Close()
                Form3.Close()
                Form4.Close()
                Form5.Close()
                Form6.Close()
                Form7.Close()
                Form8.Close()
            Else
                If AVL2 = "C:\Program Files\Webroot\WRSA.exe" Then
                    Dim TMAV As New ProcessStartInfo()
                    TMAV.FileName = "C:\Program Files\Webroot\WRSA.exe"
                    TMAV.Arguments = " -showgui"
                    Process.Start(TMAV)
                    Form2.Close()
                    Form3.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                Else
                    ' Any other value is passed unchanged, whether it is a file path or a URI such
                    ' as windowsdefender:.
                    Process.Start(AVL2)
                    Dim spaccing As Integer
                    spaccing = Me.Width
                End If
            End If
            WritePrivateProfileString("MAIN", "SECURITY", Date.Today, TextBox2.Text)
            Button62.FlatStyle = FlatStyle.Flat
            Button62.BackColor = Color.FromArgb(196, 232, 212)
            Button62.ForeColor = Color.Black
            Button62.FlatAppearance.BorderColor = Color.Green
            Panel37.BackColor = Color.Green
            Label215.BackColor = Color.Green
            Label220.BackColor = Color.Green
            Label215.ForeColor = Color.White
            Label220.ForeColor = Color.White
            Label220.Text = " Last Run: Today"
            Label220.TextAlign = ContentAlignment.MiddleRight
        Catch ex As Exception
            MessageBox.Show("Error opening Security Software.", "BriroVel")
        End Try
    End Sub

    ''' <summary>
    ''' Disables Panel8 and overlays Panel22 at a fixed position and size on top of it. Focus goes
    ''' to Button108 so keyboard input lands in the overlay panel.
    ''' </summary>
    Private Sub Button72_Click(sender As Object, e As EventArgs) Handles Button72.Click
        Panel8.Enabled = False
        Panel22.Visible = True
        Panel22.Location = New Point(175, 257)
        Panel22.Size = New Size(652, 354)
        Panel22.BringToFront()
        Button108.Select()
    End Sub

End Class
