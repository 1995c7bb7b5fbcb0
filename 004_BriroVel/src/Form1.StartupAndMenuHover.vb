' Runs the main form's start-up and the hover colours of its side-menu labels. On load it sizes
' the form, puts a cover label and progress bar over everything, hooks a focus tracker onto every
' control and reads the BitLocker state of drive C:. When the form is shown, it builds INI paths
' under the machine-wide application data folder and reads the Windows build and edition from the
' registry. It clears old downloads and reads flags from the config INI. A first run is handed to
' a separate setup program and the form closes; otherwise a fixed series of button handlers runs,
' helper programs start and pending reboot flags are handled. At the end Timer64 is enabled, and
' its tick lifts the cover; Timer44 keeps the cover on top while it shows.
Imports System.Text
Imports System.IO
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Initeger Downloader"
    ''' <summary>
    ''' Fields of the partial class, so code in any of its files can read and change them; the
    ''' counters and size start at the values shown for each new form instance.
    ''' </summary>
    Dim downloading As New Net.WebClient
    Dim timerID As IntPtr = 0
    Dim downloadSpeed As Integer = 0
    Dim maximumSpeed As Integer = 1
    Dim averageSpeed As Integer = 2
    Dim loopCount As Integer = 0
    Dim byteCount As Integer = 0
    Dim downloadSize As Long = 0
#End Region
#Region "Get INI Information"
    ''' <summary>
    ''' Reads one key through the Win32 profile API into a 256-character buffer, so longer values
    ''' come back cut short. A missing key, section or file yields the default "None", which is the
    ''' text the start-up code tests for. A key that is present but empty yields an empty string
    ''' instead.
    ''' </summary>
    Private Function ReadINI(ByVal Section As String, ByVal Key As String, ByVal File As String) As String
        Dim value As New StringBuilder(256)
        Dim deth As String = "None"
        GetPrivateProfileStringA(Section, Key, deth, value, value.Capacity, File)
        Return value.ToString
    End Function
#End Region
#Region "Delete Function"
    ''' <summary>
    ''' Removes a folder tree depth-first: the files at this level, then each subfolder by
    ''' recursion, and only then the folder itself, because Directory.Delete without the recursive
    ''' flag needs an empty folder. A path that doesn't exist is ignored.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal path As String)
        If Directory.Exists(path) Then
            For Each filePath As String In Directory.GetFiles(path) : File.Delete(filePath) : Next
            For Each folder As String In Directory.GetDirectories(path) : DeleteDirectory(folder) : Next
            Directory.Delete(path)
        End If
    End Sub
#End Region
#Region "LinkLabel"
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            Dim sites As String = "https://support.example"
            ' Opens the support address with the system's default handler for it.
            System.Diagnostics.Process.Start((sites))
        Catch ex As Exception
            ' If the launch throws, the notice panel is shown at the right side instead, with
            ' Label357 moved to child position 2 so it takes that place in the flow order.
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            Label357.Visible = True
            ' While the start-up cover Label80 is up, the panel is left behind it rather than
            ' raised over it.
            If Label80.Visible = True Then
                'Dont change any thing
            Else
                FlowLayoutPanel2.BringToFront()
            End If
        End Try
    End Sub
#End Region
#Region "Form1 Shown"
    Private Sub Form1_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' From here a failing statement is skipped and the next one runs, so a missing registry
        ' value, a locked file or a failed program launch does not stop start-up.
        On Error Resume Next
        ' Makes later web requests that go through ServicePointManager in this process use TLS
        ' 1.2.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

        ' The start date is shown in month, day, year order; the "/" takes the current culture's
        ' date separator.
        Label81.Text = DateTime.Now.ToString("MM/dd/yyyy") 'IXRORIO Start Date
        ProgressBar16.Value = 10
        Panel2.Location = New Point(182, 57)
        Panel2.Size = New Size(636, 545)

        Dim IXRORIOData As Object
        ' Common AppData is the machine-wide application data folder. The data, config and log INI
        ' paths and their folder are all built under it and kept in text boxes, which later reads
        ' and writes pass as their file argument.
        IXRORIOData = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common AppData", Nothing)
        TextBox1.Text = IXRORIOData & "\Calsarex Computers\IXRORIO\IXRORIOData.ini"
        Dim IXRORIOConfig As Object
        IXRORIOConfig = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common AppData", Nothing)
        TextBox2.Text = IXRORIOConfig & "\Calsarex Computers\IXRORIO\IXRORIOConfig.ini"

        Dim IXRORIOLog As Object
        IXRORIOLog = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common AppData", Nothing)
        TextBox55.Text = IXRORIOLog & "\Calsarex Computers\IXRORIO\IXRORIOLog.ini"
        Dim WindowsNT As Object
        ' The Windows build number is kept as text in TextBox3 for the notice test further down.
        WindowsNT = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\", "CurrentBuild", Nothing)
        TextBox3.Text = WindowsNT
        Dim DeathIniFolder As Object
        DeathIniFolder = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common AppData", Nothing)
        TextBox16.Text = DeathIniFolder & "\Calsarex Computers\IXRORIO"
        Dim ServerorDesktop As Object
        ' InstallationType is kept in Label279; the value "Server" disables five buttons just
        ' below and Button149 later on.
        ServerorDesktop = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\", "InstallationType", Nothing)
        Label279.Text = ServerorDesktop

        Dim ESULabel As Object
        ' ESUEligibility comes from the current user's key; the value "3" keeps the notice below
        ' hidden.
        ESULabel = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Windows\ConsumerESU", "ESUEligibility", Nothing)
        Label370.Text = ESULabel

        Label316.Text = My.Computer.Info.OSFullName

        If Label279.Text = "Server" Then
            Button90.Enabled = False
            Button135.Enabled = False
            Button148.Enabled = False
            Button157.Enabled = False
            Button130.Enabled = False
        End If
        Dim DownloadsIXRORIOFolder As String
        ' A leftover download folder and setup program in the user's Downloads folder are removed
        ' at every start; Directory.Delete with True also removes the folder's contents.
        If IO.Directory.Exists(Environ$("USERPROFILE") & "\downloads\Calsarex Downloads\") Then
            DownloadsIXRORIOFolder = (Environ$("USERPROFILE") & "\downloads\Calsarex Downloads\")
            Directory.Delete(DownloadsIXRORIOFolder, True)
        End If
        Dim DownloadsSetupIXRORIO As String
        If My.Computer.FileSystem.FileExists(Environ$("USERPROFILE") & "\downloads\SetupIXRORIO.exe") Then
            DownloadsSetupIXRORIO = (Environ$("USERPROFILE") & "\downloads\SetupIXRORIO.exe")
            My.Computer.FileSystem.DeleteFile(DownloadsSetupIXRORIO)
        End If

        ' Flags come from the config INI (TextBox2), except WIN11.TXT, which comes from the data
        ' INI (TextBox1); each reads "None" when its key is absent.
        Label250.Text = ReadINI("MAIN", "FIRSTRUN", TextBox2.Text)
        TextBox47.Text = ReadINI("MAIN", "UPGRADE", TextBox2.Text)
        Label256.Text = ReadINI("MAIN", "CONTACTUS", TextBox2.Text)
        TextBox54.Text = ReadINI("MAIN", "PCSBUILD", TextBox2.Text)
        TextBox48.Text = ReadINI("MAIN", "WIN11.TXT", TextBox1.Text)
        Label288.Text = ReadINI("MAIN", "WINDOWSDISMREPAIRREBOOT", TextBox2.Text)
        Label311.Text = ReadINI("MAIN", "WINDOWSSFCREPAIRREBOOT", TextBox2.Text)
        Label320.Text = ReadINI("MAIN", "WINGETREBOOT", TextBox2.Text)

        ProgressBar16.Value = 30

        ' "None" for FIRSTRUN means the key was never written. That run starts the first-run
        ' program from the program folder and closes the form, so the rest of start-up only runs
        ' on later launches.
        If Label250.Text = "None" Then
            On Error Resume Next
            Dim files2 As String = Application.StartupPath & "\IXRORIO_OOBE.exe"
            Call System.Diagnostics.Process.Start((files2))

            ' The flag is written before closing, so the next launch skips this branch; because
            ' errors are resumed, it is written even if the launch failed.
            Call WritePrivateProfileString("MAIN", "FIRSTRUN", "1", TextBox2.Text)
            ' Closing the main form ends start-up here, and Exit Sub keeps the rest of this
            ' handler from running.
            Call Close()
            Exit Sub
        End If

        Dim WindowsShell As String = "C:\Program Files (x86)"
        ' The existence of this folder is the test for bitness: present gives "64", absent gives
        ' "86".
        If IO.Directory.Exists(WindowsShell) Then
            Label22.Text = ("64") '64Bit
        Else
            Label22.Text = ("86")
        End If

        Label262.Text = ReadINI("MAIN", "INSTALLDATE", TextBox2.Text)

        ' On the first normal run the install date is today's date in the current culture, shown
        ' and saved; later runs show the saved text unchanged.
        If Label262.Text = "None" Then
            Label262.Text = Date.Today

            Call WritePrivateProfileString("MAIN", "INSTALLDATE", (Date.Today), TextBox2.Text)

            Label263.Text = "IXRORIO Install Date: " & Date.Today
        Else
            Label263.Text = "IXRORIO Install Date: " & Label262.Text
        End If

        ' TextBox11 keeps the program's own folder.
        TextBox11.Text = Application.StartupPath

        ' The handlers are called directly with their button as sender and empty arguments, so
        ' each runs the same code a click would, one after another in this order.
        Button1_Click(Button1, EventArgs.Empty)
        Button2_Click(Button2, EventArgs.Empty)
        Button5_Click(Button5, EventArgs.Empty)

        ProgressBar16.Value = 40

        Button11_Click(Button11, EventArgs.Empty)
        Button23_Click(Button23, EventArgs.Empty)
        Button26_Click(Button26, EventArgs.Empty)
        Button74_Click(Button74, EventArgs.Empty)
        Button26_Click(Button26, EventArgs.Empty)

        ' CONTACTUS set to "1" runs Button76's handler once. The key is then written as empty, so
        ' the next read returns "" (neither "1" nor "None") and the branch is skipped.
        If Label256.Text = "1" Then
            Button76_Click(Button76, EventArgs.Empty)
            Call WritePrivateProfileString("MAIN", "CONTACTUS", "", TextBox2.Text)
        End If

        ProgressBar16.Value = 50

        ' Enables Timer1 on the default instance of Form9.
        Form9.Timer1.Enabled = True
        ' Starts the companion uptime program from the program folder on every start.
        Call System.Diagnostics.Process.Start(Application.StartupPath & "\Calsarex Uptime.exe")

        ' Each of the three repair reboot flags set to "1" leads to the same sequence: progress at
        ' 100, the label reset to "0", a prompt, the RAA_4 helper launched, then the Label3 and
        ' Button91 handlers. Only the third call differs: Button92 for SFC, Button93 for DISM, and
        ' a simulated mouse-down on Button148 for winget.
        If Label311.Text = "1" Then
            ProgressBar16.Value = 100
            Label311.Text = "0"
            MessageBox.Show("Click the Yes button on the next prompt if you would like to turn off the BriroVel Auto Start.", "BriroVel")
            System.Diagnostics.Process.Start(Application.StartupPath & "\IXRORIO_RAA_4.exe")
            Label3_Click(Label3, EventArgs.Empty)
            Button91_Click(Button91, EventArgs.Empty)
            Button92_Click(Button92, EventArgs.Empty)
            Dim Form14Width As Integer
            Form14Width = Me.Width
        End If
        ProgressBar16.Value = 60

        If Label288.Text = "1" Then
            ProgressBar16.Value = 100
            Label288.Text = "0"
            MessageBox.Show("Click the Yes button on the next prompt if you would like to turn off the BriroVel Auto Start.", "BriroVel")
            System.Diagnostics.Process.Start(Application.StartupPath & "\IXRORIO_RAA_4.exe")
            Label3_Click(Label3, EventArgs.Empty)
            Button91_Click(Button91, EventArgs.Empty)
            Button93_Click(Button93, EventArgs.Empty)
            Dim Form14Width As Integer
            Form14Width = Me.Width
        End If

        If Label320.Text = "1" Then
            ProgressBar16.Value = 100
            Label320.Text = "0"
            MessageBox.Show("Click the Yes button on the next prompt if you would like to turn off the BriroVel Auto Start.", "BriroVel")
            System.Diagnostics.Process.Start(Application.StartupPath & "\IXRORIO_RAA_4.exe")
            Label3_Click(Label3, EventArgs.Empty)
            Button91_Click(Button91, EventArgs.Empty)
            ' The simulated press is the left button, one click, at position 0,0 with no wheel
            ' movement.
            Button148_MouseDown(Button148, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        End If

        ProgressBar16.Value = 80
        ' With ESU eligibility "3" no notice is shown. Otherwise TextBox3's build text goes
        ' through two > tests, which compare strings, not numbers. The first test does nothing
        ' when true; only the second shows the notice panel with Panel45 and focuses Button83.
        If Label370.Text = "3" Then
            'Dont change any thing
        Else
            If TextBox3.Text > "19065" Then
            ElseIf TextBox3.Text > "10240" Then
                FlowLayoutPanel2.Location = New Point(515, 53)
                FlowLayoutPanel2.Size = New Size(310, 556)
                FlowLayoutPanel2.Visible = True
                If Label80.Visible = True Then
                    'Dont change any thing
                Else
                    FlowLayoutPanel2.BringToFront()
                End If
                Panel45.Visible = True
                Button83.Select()
                Label80.BringToFront()
            End If
        End If

        On Error Resume Next
        ' Runs Button144's click code as part of start-up.
        Button144_Click(Button144, EventArgs.Empty)

        ' Button149 is enabled only on non-server editions where winget.exe is not already in the
        ' user's WindowsApps folder.
        If Label279.Text = "Server" Then
            Button149.Enabled = False
        Else
            If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\AppData\Local\Microsoft\WindowsApps\winget.exe") Then
                Button149.Enabled = False
            Else
                Button149.Enabled = True
            End If
        End If

        ' Gives Button138 the initial keyboard focus.
        Button138.Select()

        ProgressBar16.Value = 90

        Label358.Text = Date.Today
        ' A missing DH_Date reads as "None", which never equals a date, so a missing key counts as
        ' a new day.
        Label359.Text = ReadINI("MAIN", "DH_Date", TextBox2.Text)

        ' Both sides are text made from Date.Today in the current culture, so DH_Date has to be
        ' written in that same format to match. On a new day, DH_0 to DH_5 are blanked before
        ' IXRORIO_DH.exe starts, so it begins from empty values. Timer61 is enabled on both paths.
        If Label358.Text = Label359.Text Then
            Timer61.Enabled = True
        Else
            Label338.Text = ""
            Label339.Text = ""
            Label340.Text = ""
            Label341.Text = ""
            Label342.Text = ""
            Label343.Text = ""

            Call WritePrivateProfileString("MAIN", "DH_0", "", TextBox2.Text)
            Call WritePrivateProfileString("MAIN", "DH_1", "", TextBox2.Text)
            Call WritePrivateProfileString("MAIN", "DH_2", "", TextBox2.Text)
            Call WritePrivateProfileString("MAIN", "DH_3", "", TextBox2.Text)
            Call WritePrivateProfileString("MAIN", "DH_4", "", TextBox2.Text)
            Call WritePrivateProfileString("MAIN", "DH_5", "", TextBox2.Text)

            Timer61.Enabled = True

            System.Diagnostics.Process.Start(Application.StartupPath & "\IXRORIO_DH.exe")
        End If
        ProgressBar16.Value = 100
        ' A notice shown earlier is brought forward last; while Timer44 runs, it puts the cover
        ' back in front on its next tick.
        If FlowLayoutPanel2.Visible = True Then
            FlowLayoutPanel2.BringToFront()
        End If
        ' Timer64 lifts the cover on its first tick, which can only come after this handler
        ' returns to the message loop.
        Timer64.Enabled = True
    End Sub

    ''' <summary>
    ''' While the start-up cover Label80 is up, it and its progress bar are kept in front of
    ''' anything start-up brings forward; once the cover is lifted the timer stops.
    ''' </summary>
    Private Sub Timer44_Tick(sender As Object, e As EventArgs) Handles Timer44.Tick
        ' The timer is enabled only while the cover shows, so the first tick after the cover is
        ' hidden turns it off, and it must be enabled again to resume.
        Timer44.Enabled = Label80.Visible
        If Label80.Visible Then
            Label80.BringToFront()
            ProgressBar16.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Started at the end of start-up: lifts the cover Label80 and its progress bar, and brings
    ''' forward the notices that were held back while the cover was up.
    ''' </summary>
    Private Sub Timer64_Tick(sender As Object, e As EventArgs) Handles Timer64.Tick
        ' Disabled first so the cover is lifted once, on the first tick.
        Timer64.Enabled = False
        Label80.Visible = False
        ProgressBar16.Visible = False
        If FlowLayoutPanel2.Visible Then FlowLayoutPanel2.BringToFront()
    End Sub
#End Region
#Region "Form1 Load"
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The fixed size matches the cover and progress bar sizes set below.
        Me.Size = New Size(840, 647)
        Me.CenterToScreen()

        ' The same version text is shown in two places and must be kept in step.
        Label24.Text = "Version: 22.24.0526 (Build: 05.09.2026.10:09a) (2699) RTW" 'Under the IXRORIO Logo on Form 4
        Label51.Text = "Version: 22.24.0526 (Build: 05.09.2026.10:09a) (2699) RTW" 'Under the IXRORIO Logo on Form 1

        ' The cover starts at the top-left corner and spans 840 by 617, so it hides all controls
        ' until Timer64 lifts it.
        Label80.Location = New Point(0, 0)
        Label80.Size = New Size(840, 617)
        Label80.BringToFront()

        ' The progress bar is 429 wide at x 198, which puts its centre at about x 412 on the
        ' 840-wide form.
        ProgressBar16.Location = New Point(198, 337)
        ProgressBar16.Size = New Size(429, 16)
        ProgressBar16.BringToFront()

        ' The handler is hooked once per load; calling this again would attach a second handler to
        ' each control.
        HookEnterEvents(Me)

        ' Check BitLocker status for the C: drive

        Dim drive As String = "C:\"
        Dim status As Integer? = GetBitLockerStatus(drive)

        ' A status of Nothing makes this comparison Nothing, which If treats as false, so only a
        ' value of 1 changes the label.
        If status = 1 Then
            Label361.Text = "Encrypted"
        End If

    End Sub

    ''' <summary>
    ''' Reads the drive's BitLocker protection value through the Windows API Code Pack shell
    ''' property system. Any failure, including a drive that can't be opened, a missing property or
    ''' a property of another type making DirectCast throw, returns Nothing, so callers must treat
    ''' Nothing as unknown.
    ''' </summary>
    Private Function GetBitLockerStatus(ByVal drivePath As String) As Integer?
        Try
            Dim shellObj = Microsoft.WindowsAPICodePack.Shell.ShellObject.FromParsingName(drivePath)
            Dim shellProp = shellObj.Properties.GetProperty("System.Volume.BitLockerProtection")
            Return DirectCast(shellProp, ShellProperty(Of Integer?)).Value
        Catch ex As Exception
            ' Handle exceptions, such as inaccessible drives or missing properties
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Walks the control tree depth-first and attaches Control_Enter to every control that exists
    ''' at call time. Controls added later are not hooked.
    ''' </summary>
    Private Sub HookEnterEvents(parent As Control)
        For Each ctrl As Control In parent.Controls
            AddHandler ctrl.Enter, AddressOf Control_Enter

            ' Recursively hook for child controls
            If ctrl.HasChildren Then
                HookEnterEvents(ctrl)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the name of the control that gained focus in Label394 and writes it to the debug
    ''' output. The cast holds because only controls are hooked.
    ''' </summary>
    Private Sub Control_Enter(sender As Object, e As EventArgs)
        Dim focusedControl = DirectCast(sender, Control)
        Label394.Text = "Focused control: " & focusedControl.Name

        Debug.WriteLine("Focused control: " & focusedControl.Name)
    End Sub

    ''' <summary>
    ''' Queries the BitLocker volumes through WMI for one drive letter and maps each matching
    ''' volume's ProtectionStatus to text in Label361. With several matches the last one wins; with
    ''' none, the label is unchanged.
    ''' </summary>
    Private Sub CheckBitLockerStatus(driveLetter As String)
        Try
            ' Create a management object searcher to query the BitLocker instances
            Dim safeDriveLetter As String = If(driveLetter, "").Replace("\", "\\").Replace("'", "\'")
            Dim searcher As New ManagementObjectSearcher("root\CIMV2\Security\MicrosoftVolumeEncryption", $"SELECT * FROM Win32_EncryptableVolume WHERE DriveLetter = '{safeDriveLetter}'")
            Dim results = searcher.Get()

            For Each volume As ManagementObject In results
                Dim status As String
                ' Status 0, 1 and 2 map to the three texts; any other value shows "Unknown
                ' status".
                Select Case CType(volume("ProtectionStatus"), UInteger)
                    Case 0
                        status = "Not Encrypted"
                    Case 1
                        status = "Encrypted"
                    Case 2
                        status = "Encryption Paused"
                    Case Else
                        status = "Unknown status"
                End Select
                Label361.Text = status
            Next
        Catch ex As ManagementException
        End Try
    End Sub
#End Region
#Region "Lable Buttons MouseEnter & MouseExit"
    ''' <summary>
    ''' Hover highlight: black text on silver, the same for every menu label in this region.
    ''' </summary>
    Private Sub Label2_MouseEnter(sender As Object, e As EventArgs) Handles Label2.MouseEnter
        Label2.BackColor = Color.Silver
        Label2.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Leaving keeps the highlight while the label's page panel, here Panel2, is visible, so the
    ''' open page stays marked. Otherwise the colours are restored: dark gray 54,54,54 with white
    ''' text when Button115 reads "Light Mode", and system control colours with black text in any
    ''' other case.
    ''' </summary>
    Private Sub Label2_MouseLeave(sender As Object, e As EventArgs) Handles Label2.MouseLeave
        If Panel2.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label2.ForeColor = Color.White
            Else
                Label2.BackColor = SystemColors.Control
                Label2.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label14_MouseEnter(sender As Object, e As EventArgs) Handles Label14.MouseEnter
        Label14.BackColor = Color.Silver
        Label14.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule as Label2, with Panel11 as the page that keeps the highlight.
    ''' </summary>
    Private Sub Label14_MouseLeave(sender As Object, e As EventArgs) Handles Label14.MouseLeave
        If Panel11.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label14.ForeColor = Color.White
            Else
                Label14.BackColor = SystemColors.Control
                Label14.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label3_MouseEnter(sender As Object, e As EventArgs) Handles Label3.MouseEnter
        Label3.BackColor = Color.Silver
        Label3.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel21 as Label3's page.
    ''' </summary>
    Private Sub Label3_MouseLeave(sender As Object, e As EventArgs) Handles Label3.MouseLeave
        If Panel21.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label3.ForeColor = Color.White
            Else
                Label3.BackColor = SystemColors.Control
                Label3.ForeColor = Color.Black
            End If
        End If
    End Sub
    ''' <summary>
    ''' A red background is left as it is, so hovering never covers that state.
    ''' </summary>
    Private Sub Label4_MouseEnter(sender As Object, e As EventArgs) Handles Label4.MouseEnter
        If Label4.BackColor = Color.Red Then
        Else
            Label4.BackColor = Color.Silver
            Label4.ForeColor = Color.Black
        End If
    End Sub
    ''' <summary>
    ''' Red survives leaving too; otherwise the usual rule applies, with Panel12 as the page.
    ''' </summary>
    Private Sub Label4_MouseLeave(sender As Object, e As EventArgs) Handles Label4.MouseLeave
        If Label4.BackColor = Color.Red Then
        Else
            If Panel12.Visible = True Then
            Else
                If Button115.Text = "Light Mode" Then
                    Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                    Label4.ForeColor = Color.White
                Else
                    Label4.BackColor = SystemColors.Control
                    Label4.ForeColor = Color.Black
                End If
            End If
        End If
    End Sub
    Private Sub Label5_MouseEnter(sender As Object, e As EventArgs) Handles Label5.MouseEnter
        Label5.BackColor = Color.Silver
        Label5.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel3 as Label5's page.
    ''' </summary>
    Private Sub Label5_MouseLeave(sender As Object, e As EventArgs) Handles Label5.MouseLeave
        If Panel3.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label5.ForeColor = Color.White
            Else
                Label5.BackColor = SystemColors.Control
                Label5.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label6_MouseEnter(sender As Object, e As EventArgs) Handles Label6.MouseEnter
        Label6.BackColor = Color.Silver
        Label6.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel13 as Label6's page.
    ''' </summary>
    Private Sub Label6_MouseLeave(sender As Object, e As EventArgs) Handles Label6.MouseLeave
        If Panel13.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label6.ForeColor = Color.White
            Else
                Label6.BackColor = SystemColors.Control
                Label6.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label7_MouseEnter(sender As Object, e As EventArgs) Handles Label7.MouseEnter
        Label7.BackColor = Color.Silver
        Label7.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel15 as Label7's page.
    ''' </summary>
    Private Sub Label7_MouseLeave(sender As Object, e As EventArgs) Handles Label7.MouseLeave
        If Panel15.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label7.ForeColor = Color.White
            Else
                Label7.BackColor = SystemColors.Control
                Label7.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label8_MouseEnter(sender As Object, e As EventArgs) Handles Label8.MouseEnter
        Label8.BackColor = Color.Silver
        Label8.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel6 as Label8's page.
    ''' </summary>
    Private Sub Label8_MouseLeave(sender As Object, e As EventArgs) Handles Label8.MouseLeave
        If Panel6.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label8.ForeColor = Color.White
            Else
                Label8.BackColor = SystemColors.Control
                Label8.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label9_MouseEnter(sender As Object, e As EventArgs) Handles Label9.MouseEnter
        Label9.BackColor = Color.Silver
        Label9.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel14 as Label9's page.
    ''' </summary>
    Private Sub Label9_MouseLeave(sender As Object, e As EventArgs) Handles Label9.MouseLeave
        If Panel14.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label9.ForeColor = Color.White
            Else
                Label9.BackColor = SystemColors.Control
                Label9.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label10_MouseEnter(sender As Object, e As EventArgs) Handles Label10.MouseEnter
        Label10.BackColor = Color.Silver
        Label10.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel7 as Label10's page.
    ''' </summary>
    Private Sub Label10_MouseLeave(sender As Object, e As EventArgs) Handles Label10.MouseLeave
        If Panel7.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label10.ForeColor = Color.White
            Else
                Label10.BackColor = SystemColors.Control
                Label10.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label11_MouseEnter(sender As Object, e As EventArgs) Handles Label11.MouseEnter
        Label11.BackColor = Color.Silver
        Label11.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel8 as Label11's page.
    ''' </summary>
    Private Sub Label11_MouseLeave(sender As Object, e As EventArgs) Handles Label11.MouseLeave
        If Panel8.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label11.ForeColor = Color.White
            Else
                Label11.BackColor = SystemColors.Control
                Label11.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label12_MouseEnter(sender As Object, e As EventArgs) Handles Label12.MouseEnter
        Label12.BackColor = Color.Silver
        Label12.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel17 as Label12's page.
    ''' </summary>
    Private Sub Label12_MouseLeave(sender As Object, e As EventArgs) Handles Label12.MouseLeave
        If Panel17.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label12.ForeColor = Color.White
            Else
                Label12.BackColor = SystemColors.Control
                Label12.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub Label13_MouseEnter(sender As Object, e As EventArgs) Handles Label13.MouseEnter
        Label13.BackColor = Color.Silver
        Label13.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Same restore rule, with Panel5 as Label13's page; a new menu label needs its own enter and
    ''' leave pair tied to its page panel in the same way.
    ''' </summary>
    Private Sub Label13_MouseLeave(sender As Object, e As EventArgs) Handles Label13.MouseLeave
        If Panel5.Visible = True Then
        Else
            If Button115.Text = "Light Mode" Then
                Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(54, Byte), Integer))
                Label13.ForeColor = Color.White
            Else
                Label13.BackColor = SystemColors.Control
                Label13.ForeColor = Color.Black
            End If
        End If
    End Sub
#End Region

End Class
