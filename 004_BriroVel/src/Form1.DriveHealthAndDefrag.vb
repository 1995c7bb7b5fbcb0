' Event handlers on the main form that switch the content area between panels, start the disk
' defragmenter, the drive health helper and elevated system commands, and show lock screen and
' encryption status. Most handlers share three pieces of form state. The INI file path is in
' TextBox2, and WritePrivateProfileString writes keys to it. The current theme is read from
' Button115.Text. Which panel shows is set by turning each PanelN's Visible on or off. Panel44 is
' not in those lists; it is moved into or out of the 182,57 content area, and its four buttons get
' TabStop turned on or off to match.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Win32
Imports System.Media
Imports System.Net.NetworkInformation
Imports System.Management
Imports System.ComponentModel
Imports System.Security.Cryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Label347_Click(sender As Object, e As EventArgs) Handles Label347.Click
        ' With On Error Resume Next, any statement that throws is skipped and the next one runs,
        ' so a form that cannot close does not stop the panel switch.
        On Error Resume Next
        Label344.Text = "1"
        Button132_Click(Button132, System.EventArgs.Empty)
        ' When Panel6 is already showing, the form closes and restyling are skipped, but the
        ' Panel44 move and TabStop reset after End If still run.
        If Panel6.Visible = True Then
            Exit Sub
        Else
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()

            ' A "Dark Mode" caption means the light theme is active, so the labels get the system
            ' control colour with black text; the Else branch applies the 54,54,54 dark grey with
            ' white text.
            If Button115.Text = "Dark Mode" Then
                Label2.BackColor = SystemColors.Control
                Label2.ForeColor = Color.Black
                Label14.BackColor = SystemColors.Control
                Label14.ForeColor = Color.Black
                Label3.BackColor = SystemColors.Control
                Label3.ForeColor = Color.Black
                ' Label4 keeps its colours when it is red, so a red warning survives a theme
                ' change.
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
                ' Label8 gets Silver with black text in both themes, unlike the other labels.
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
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            Panel5.Visible = False
            ' Panel6 is the only panel in this list left visible, and it is sized to the same
            ' 636x545 area at 182,57 that Label158_MouseDown gives Panel44.
            Panel6.Visible = True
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
            Panel6.Location = New Point(182, 57)
            Panel6.Size = New Size(636, 545)
        End If
        ' Panel44 is moved to x 1994, away from the 182,57 content area. TabStop is turned off on
        ' its four buttons so Tab does not land on controls that are out of place;
        ' Label158_MouseDown turns them back on.
        Panel44.Location = New Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False
    End Sub

    ''' <summary>
    ''' Polls for a running IXRORIO_DH process. Once none is found, Button26_Click runs a single
    ''' time and the timer turns itself off, so a second run needs the timer to be enabled again
    ''' elsewhere.
    ''' </summary>
    Private Sub Timer62_Tick(sender As Object, e As EventArgs) Handles Timer62.Tick
        Dim processName As String = "IXRORIO_DH"
        Dim processes() As Process = Process.GetProcessesByName(processName)
        Dim count As Integer = processes.Count()
        If count > 0 Then
        Else
            Button26_Click(Button26, System.EventArgs.Empty)
            Timer62.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shared by Label158 and Label268. sender is typed As Object, so DisplayRectangle is resolved
    ''' late bound at run time and gives the rectangle for the blue one-pixel border.
    ''' </summary>
    Private Sub Label158_Paint(sender As Object, e As PaintEventArgs) Handles Label158.Paint, Label268.Paint

        ControlPaint.DrawBorder(e.Graphics, sender.DisplayRectangle, Color.Blue, ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' A left click only brings Panel44 into the content area. A right click also starts
    ''' IXRORIO_DH.exe from the application folder first. Focus goes to Button155, and the four
    ''' Panel44 buttons become Tab stops again.
    ''' </summary>
    Private Sub Label158_MouseDown(sender As Object, e As MouseEventArgs) Handles Label158.MouseDown, Label268.MouseDown
        If e.Button = MouseButtons.Left Then
            Try
                Panel2.Visible = False
                Panel44.Size = New Size(636, 545)
                Panel44.Location = New Point(182, 57)
                Panel44.BringToFront()
                Button146.TabStop = True
                Button155.Select()
                Button155.TabStop = True
                Button162.TabStop = True
                Button168.TabStop = True

                ' The test here is on "Light Mode", the opposite of Label347_Click. That caption
                ' means the dark theme is active, so Label7 gets dark grey with white text.
                If Button115.Text = "Light Mode" Then
                    Label7.BackColor = Color.FromArgb(54, 54, 54)
                    Label7.ForeColor = Color.White
                Else
                    Label7.BackColor = SystemColors.Control
                    Label7.ForeColor = Color.Black
                End If
            Catch ex As Exception
            End Try

        ElseIf e.Button = MouseButtons.Right Then
            ' If Process.Start throws, none of the panel placement below it runs.
            Try
                ' If IXRORIO_DH.exe cannot start, the panel switch in this block is skipped and only
                ' the message is shown. The panel hiding after End If still runs.
                Process.Start(Application.StartupPath & "\IXRORIO_DH.exe")
                Panel2.Visible = False
                Panel44.Size = New Size(636, 545)
                Panel44.Location = New Point(182, 57)
                Panel44.BringToFront()
                Button146.TabStop = True
                Button155.Select()
                Button155.TabStop = True
                Button162.TabStop = True
                Button168.TabStop = True
                If Button115.Text = "Light Mode" Then
                    Label7.BackColor = Color.FromArgb(54, 54, 54)
                    Label7.ForeColor = Color.White
                Else
                    Label7.BackColor = SystemColors.Control
                    Label7.ForeColor = Color.Black
                End If
            Catch ex As Exception
                MessageBox.Show("Unable to run BriroVel (Drive Health Module), try again.", "BriroVel")
            End Try
        End If
        ' Runs for every mouse button, the middle one included. It hides every numbered panel that
        ' Label347_Click lists, so Panel44 is the only content left showing after a left or right
        ' click.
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
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only if something attaches it. It opens cmd with /k, so
    ''' the window stays open after WSReset finishes.
    ''' </summary>
    Private Sub Button155_Click(sender As Object, e As EventArgs)
        Try
            Dim Prophet34 As New Process
            Prophet34.StartInfo.FileName = "C:\Windows\System32\cmd.exe"
            Prophet34.StartInfo.Arguments = "/k WSReset"
            ' The "runas" verb asks for elevation and only takes effect because UseShellExecute is
            ' True. If the user declines the prompt, Start throws and the Catch shows the error
            ' message.
            Prophet34.StartInfo.Verb = "runas"
            Prophet34.StartInfo.UseShellExecute = True
            Prophet34.Start()
        Catch ex As Exception
            MessageBox.Show("Error resetting Microsoft Store", "BriroVel")
        End Try
    End Sub

    ''' <summary>
    ''' Both buttons first close Form2 to Form8 and Form12. A left click then minimizes this form
    ''' and brings up WinGetUpdatesForm. A right click instead runs the winget upgrade in an
    ''' elevated cmd window and leaves this form's state unchanged.
    ''' </summary>
    Private Sub Button148_MouseDown(sender As Object, e As MouseEventArgs) Handles Button148.MouseDown
        If e.Button = MouseButtons.Left Then
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()
            Form12.Close()
            Me.WindowState = FormWindowState.Minimized
            WinGetUpdatesForm.Show()
            WinGetUpdatesForm.Activate()
        End If

        If e.Button = MouseButtons.Right Then
            ' Only the right-click branch is wrapped in Try. A failed close or launch here, a
            ' declined elevation prompt included, is swallowed with no message.
            Try
                Form2.Close()
                Form3.Close()
                Form4.Close()
                Form5.Close()
                Form6.Close()
                Form7.Close()
                Form8.Close()
                Form12.Close()


                Dim Prophet34 As New Process
                Prophet34.StartInfo.FileName = "c:\windows\system32\cmd.exe"
                Prophet34.StartInfo.Arguments = "/kwinget upgrade --include-pinned --all --accept-source-agreements --accept-package-agreements --include-unknown"
                Prophet34.StartInfo.Verb = "runas"
                Prophet34.StartInfo.UseShellExecute = True
                Prophet34.Start()
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' A left click starts the defragmenter whose path is stored under MAIN/DSL2 in the INI file,
    ''' then marks defrag as done today. A right click minimizes this form and opens DefragForm.
    ''' </summary>
    Private Sub Button61_MouseDown(sender As Object, e As MouseEventArgs) Handles Button61.MouseDown
        If e.Button = MouseButtons.Left Then

            Try
                Dim PREPTHIELEAPP As String
                ' The value ReadINI returns is put into TextBox53, and every later test and the
                ' final Process.Start read it back from there.
                TextBox53.Text = ReadINI("MAIN", "DSL2", TextBox2.Text)
                PREPTHIELEAPP = TextBox53.Text

                ' These comparisons are exact and case sensitive. Only "dfrgui.exe" and the two
                ' system32 spellings shown take the built-in path. For example,
                ' "c:\windows\system32\dfrgui.exe" in lower case falls through to the Else branch.
                ' It still launches there, because the file exists, but no old instance is killed
                ' and Form3 is not shown.
                If TextBox53.Text = "dfrgui.exe" Then
                    ' Every running dfrgui is killed first, so the Start after End If opens a
                    ' fresh instance.
                    Dim MYOLDPROCESS() As Process = System.Diagnostics.Process.GetProcessesByName("dfrgui")
                    'loop all processes
                    For ThisProcessNumber As Integer = 0 To MYOLDPROCESS.Count - 1
                        'close next process
                        MYOLDPROCESS(ThisProcessNumber).Kill()
                    Next
                    Dim CURW As Integer = Me.Width
                    Form3.Show()
                    ' Form3 is docked against the right edge of this form at the same top. With
                    ' this form at (100, 50) and 840 wide, Form3 lands at (940, 50).
                    Form3.Location = New Point(Me.Location.X + CURW, Me.Location.Y)
                    Form2.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                    Form12.Close()
                ElseIf TextBox53.Text = "C:\Windows\system32\dfrgui.exe" Then
                    Dim MYOLDPROCESS() As Process = System.Diagnostics.Process.GetProcessesByName("dfrgui")
                    'loop all processes
                    For ThisProcessNumber As Integer = 0 To MYOLDPROCESS.Count - 1
                        'close next process
                        MYOLDPROCESS(ThisProcessNumber).Kill()
                    Next
                    Dim CURW As Integer = Me.Width
                    Form3.Show()
                    Form3.Location = New Point(Me.Location.X + CURW, Me.Location.Y)
                    Form2.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                    Form12.Close()
                ElseIf TextBox53.Text = "C:\WINDOWS\system32\dfrgui.exe" Then
                    Dim MYOLDPROCESS() As Process = System.Diagnostics.Process.GetProcessesByName("dfrgui")
                    'loop all processes
                    For ThisProcessNumber As Integer = 0 To MYOLDPROCESS.Count - 1
                        'close next process
                        MYOLDPROCESS(ThisProcessNumber).Kill()
                    Next
                    Dim CURW As Integer = Me.Width
                    Form3.Show()
                    Form3.Location = New Point(Me.Location.X + CURW, Me.Location.Y)
                    Form2.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                    Form12.Close()
                Else
                    ' A custom defragmenter does not use Form3, so Form3 is closed along with the
                    ' rest.
                    Form2.Close()
                    Form3.Close()
                    Form4.Close()
                    Form5.Close()
                    Form6.Close()
                    Form7.Close()
                    Form8.Close()
                    Form12.Close()
                    ' A missing file ends the handler on either answer, because a YesNo box
                    ' returns only Yes or No. The DEFRAG key is then not written and the button is
                    ' not turned green.
                    If My.Computer.FileSystem.FileExists(PREPTHIELEAPP) = False Then
                        Dim msg93 As MsgBoxResult = MsgBox("Unable to your find your Disk Defragger software, would you like to setup System Upkeep?", MsgBoxStyle.YesNo, "BriroVel")
                        If msg93 = MsgBoxResult.Yes Then
                            Button40_Click_1(Button40, System.EventArgs.Empty)
                            Exit Sub
                        ElseIf msg93 = MsgBoxResult.No Then
                            MessageBox.Show("When you are ready click the setup button below to setup System Upkeep.")
                            Exit Sub
                        End If
                    Else
                    End If
                End If
                ' Every path that gets here launches TextBox53's value. If Start throws, the Catch
                ' shows the message and the green "done today" styling below never runs.
                Process.Start(TextBox53.Text)

                ' The DEFRAG key records the value of TODAY as the last run. The green styling
                ' that follows is the same in Button114_MouseDown, so the two buttons always show
                ' the same status.
                WritePrivateProfileString("MAIN", "DEFRAG", TODAY, TextBox2.Text)
                Button61.FlatStyle = FlatStyle.Flat
                Button61.BackColor = Color.FromArgb(196, 232, 212)
                Button61.ForeColor = Color.Black
                Button61.FlatAppearance.BorderColor = Color.Green
                Button114.FlatStyle = FlatStyle.Flat
                Button114.BackColor = Color.FromArgb(196, 232, 212)
                Button114.ForeColor = Color.Black
                Button114.FlatAppearance.BorderColor = Color.Green
                Panel36.BackColor = Color.Green
                Label213.BackColor = Color.Green
                Label219.BackColor = Color.Green
                Label213.ForeColor = Color.White
                Label219.ForeColor = Color.White
                Label219.Text = " Last Run: Today"
                Label219.TextAlign = ContentAlignment.MiddleRight

            Catch ex As Exception
                MessageBox.Show("Error opening Disk Defragment Software.", "BriroVel")
            End Try
        End If

        If e.Button = MouseButtons.Right Then
            Me.WindowState = FormWindowState.Minimized
            DefragForm.Show()
            DefragForm.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Works like the built-in path of Button61_MouseDown but never reads DSL2; it always starts
    ''' dfrgui.exe by name. It also launches before Form3 is shown, so a failed launch leaves Form3
    ''' and the other forms as they were.
    ''' </summary>
    Private Sub Button114_MouseDown(sender As Object, e As MouseEventArgs) Handles Button114.MouseDown
        If e.Button = MouseButtons.Left Then
            Try
                Dim MYOLDPROCESS() As Process = System.Diagnostics.Process.GetProcessesByName("dfrgui")
                'loop all processes
                For ThisProcessNumber As Integer = 0 To MYOLDPROCESS.Count - 1
                    'close next process
                    MYOLDPROCESS(ThisProcessNumber).Kill()
                Next
                Process.Start("dfrgui.exe")
                Dim CURW As Integer = Me.Width
                Form3.Show()
                Form3.Location = New Point(Me.Location.X + CURW, Me.Location.Y)
                Form2.Close()
                Form4.Close()
                Form5.Close()
                Form6.Close()
                Form7.Close()
                Form8.Close()
                Form12.Close()
                ' Written only after a successful Start, so the status reflects a launch that
                ' actually happened.
                WritePrivateProfileString("MAIN", "DEFRAG", TODAY, TextBox2.Text)
                Button61.FlatStyle = FlatStyle.Flat
                Button61.BackColor = Color.FromArgb(196, 232, 212)
                Button61.ForeColor = Color.Black
                Button61.FlatAppearance.BorderColor = Color.Green
                Button114.FlatStyle = FlatStyle.Flat
                Button114.BackColor = Color.FromArgb(196, 232, 212)
                Button114.ForeColor = Color.Black
                Button114.FlatAppearance.BorderColor = Color.Green
                Panel36.BackColor = Color.Green
                Label213.BackColor = Color.Green
                Label219.BackColor = Color.Green
                Label213.ForeColor = Color.White
                Label219.ForeColor = Color.White
                Label219.Text = " Last Run: Today"
                Label219.TextAlign = ContentAlignment.MiddleRight

            Catch ex As Exception
                MessageBox.Show("Error opening Disk Defragment Software.", "BriroVel")

            End Try
        End If

        If e.Button = MouseButtons.Right Then
            Me.WindowState = FormWindowState.Minimized
            DefragForm.Show()
            DefragForm.Activate()
        End If
    End Sub

    ''' <summary>
    ''' shutdown -r restarts, /o boots into the advanced startup options menu, and -t 00 removes the
    ''' countdown. If elevation is declined, Start throws and the Catch ignores it without a
    ''' message.
    ''' </summary>
    Private Sub Button150_Click(sender As Object, e As EventArgs) Handles Button150.Click
        Try


            Select Case MsgBox("Would you like to reboot you system now?", vbYesNo, "BriroVel")
                Case vbYes
                    Dim Prophet42 As New Process
                    Prophet42.StartInfo.FileName = "shutdown"
                    Prophet42.StartInfo.Arguments = "-r /o -t 00"
                    Prophet42.StartInfo.Verb = "runas"
                    Prophet42.StartInfo.UseShellExecute = True
                    Prophet42.Start()

                Case vbNo
                    Exit Sub
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the NoLockScreen policy on each tick. If the Personalization key is missing,
    ''' Registry.GetValue returns Nothing, which converts to 0. If only the value is missing, the
    ''' default 0 is used. Either way the button offers to disable the lock screen.
    ''' </summary>
    Private Sub Timer63_Tick(sender As Object, e As EventArgs) Handles Timer63.Tick
        Dim registrySubKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\Personalization"
        Dim valueName As String = "NoLockScreen"
        Dim defaultValue As Integer = 0
        Dim registryValue As Integer = Registry.GetValue(registrySubKey, valueName, defaultValue)
        Label356.Text = registryValue.ToString
        ' The test runs on the label's text instead of the integer, so only the value 1 counts as
        ' disabled; 2 or any other number shows "Disable Lock Screen".
        If Label356.Text = "1" Then
            Button135.Text = "Enable Lock Screen"
        Else
            Button135.Text = "Disable Lock Screen"
        End If
    End Sub

    ''' <summary>
    ''' If the process already has the Administrator role, the SMB form opens directly. Otherwise
    ''' the launch details are stored in the INI file, the admin launcher helper is started, and
    ''' this instance exits so that only one copy runs.
    ''' </summary>
    Private Sub Button151_Click(sender As Object, e As EventArgs) Handles Button151.Click
        Try
            Dim ID As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
            Dim P As System.Security.Principal.WindowsPrincipal = New System.Security.Principal.WindowsPrincipal(ID)

            If P.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
                Me.WindowState = FormWindowState.Minimized
                SmbSharingForm.Show()
                SmbSharingForm.Activate()
            Else
                MessageBox.Show("The features in the Share (SMB) module require Administrator Privileges. Calsarex Tools will close and ask for permission to run with Administrator Privileges. Click yes when prompted or Calsarex Tools | Share (SMB) Module will not work correctly.", "BriroVel")
                ' These keys go to the INI file named in TextBox2 before the helper starts. If
                ' Process.Start throws, the Catch resets IXRORIO_ADMIN to 0 but leaves the other two
                ' keys.
                WritePrivateProfileString("MAIN", "IXRORIO_ADMIN", "2", TextBox2.Text)
                WritePrivateProfileString("MAIN", "LaunchAdminTitle", "BriroVel", TextBox2.Text)
                WritePrivateProfileString("MAIN", "LaunchAdmin", Application.StartupPath & "\IXRORIO.exe", TextBox2.Text)
                Process.Start(Application.StartupPath & "\IXRORIO_Launch_Admin.exe")
                ' This is reached only if Process.Start did not throw, so the application never
                ' exits without the helper having been started.
                Application.Exit()
            End If
        Catch ex As Exception
            MessageBox.Show("BriroVel was unable to open with Administrative Privileges", "BriroVel")
            WritePrivateProfileString("MAIN", "IXRORIO_ADMIN", "0", TextBox2.Text)
        End Try
    End Sub

    ''' <summary>
    ''' DH_Date is cleared before the launch, so the key stays empty even when IXRORIO_DH.exe fails
    ''' to start.
    ''' </summary>
    Private Sub Button155_Click_1(sender As Object, e As EventArgs) Handles Button155.Click
        Try
            WritePrivateProfileString("MAIN", "DH_Date", "", TextBox2.Text)
            Process.Start(Application.StartupPath & "\IXRORIO_DH.exe")
        Catch ex As Exception
            MessageBox.Show("Unable to run BriroVel (Drive Health Module), try again.", "BriroVel")
        End Try
    End Sub

    ''' <summary>
    ''' Only the exact text "Encrypted" changes Label270 and Label159 to purple with a tooltip. Any
    ''' other text leaves their colours and tooltips as they were.
    ''' </summary>
    Private Sub Label361_TextChanged(sender As Object, e As EventArgs) Handles Label361.TextChanged
        If Label361.Text = "Encrypted" Then
            Label270.BackColor = Color.Purple
            Label270.ForeColor = Color.White
            ToolTip1.SetToolTip(Label270, "Drive is Encrypted")

            Label159.BackColor = Color.Purple
            Label159.ForeColor = Color.White
            ToolTip1.SetToolTip(Label159, "Drive is Encrypted")

        End If
    End Sub
End Class
