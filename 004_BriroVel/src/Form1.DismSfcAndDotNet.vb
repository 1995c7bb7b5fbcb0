Imports System.Data.OleDb
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows
Imports System.Windows.Forms
Imports System.Management
Imports System.Management.Instrumentation
Imports System.Diagnostics
Imports Microsoft.Win32
Imports System.Globalization.CultureInfo
Imports System.Net
Imports System.Runtime.CompilerServices
Imports System.Net.Sockets
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Threading.Thread
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.WindowsAPICodePack.Taskbar
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Polls until ProgressBar17 reaches 100 (it is fed by Download_ProgressChanged14), then turns
    ''' itself off, puts the button caption back, unpacks the zip into a folder of the same name and
    ''' starts DiskInfo64.exe from it. The timer is disabled first, so the extract-and-launch step
    ''' runs once per download.
    ''' </summary>
    Private Sub Timer55_Tick(sender As Object, e As EventArgs) Handles Timer55.Tick
        Dim scdfile As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\Calsarex Downloads\CrystalDiskInfo.zip"
        Dim scdextractPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\Calsarex Downloads\CrystalDiskInfo\" ' Specify the directory to extract files
        If ProgressBar17.Value = 100 Then
            Try
                Timer55.Enabled = False
                Button162.Text = "CrystalDiskInfo"
                Try
                    ' ExtractToDirectory throws when a file it would write already exists. For
                    ' example, after an earlier extraction the error box appears, but the launch
                    ' below still runs against the files already on disk.
                    ZipFile.ExtractToDirectory(scdfile, scdextractPath)
                Catch ex As Exception
                    MessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                ' Any failure to start the program is swallowed by the outer Catch, so the user
                ' sees nothing when the executable is absent.
                Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\Calsarex Downloads\CrystalDiskInfo\DiskInfo64.exe")
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs two WMI queries in the Storage namespace. The first finds partitions flagged IsBoot or
    ''' IsSystem. The second finds the physical disk whose DeviceID equals that partition's
    ''' DiskNumber. The returned text is built from that DeviceID: disk 1 gives "DeviceID=1", and
    ''' any value outside 0–6 gives "Unknown". The same text is also written to Label349 and
    ''' Label353.
    ''' </summary>
    Function GetPartitionMediaType(ByVal Part As Partitiontype) As String
        Dim WmiScope As String = "\\.\root\microsoft\windows\storage"
        Dim PartitionIsType As String = ""
        Dim PhysicalDiskNum As String = ""
        Dim PhysicalDiskType As String = ""
        Select Case Part
            Case Partitiontype.boot
                PartitionIsType = "IsBoot"
            Case Partitiontype.system
                PartitionIsType = "IsSystem"
        End Select
        Dim PartSearcher As New ManagementObjectSearcher(WmiScope, "SELECT * FROM MSFT_Partition WHERE " & PartitionIsType & "=TRUE")
        ' When several partitions match, each pass overwrites the disk number, so only the last
        ' partition enumerated counts.
        For Each PartObject As ManagementObject In PartSearcher.Get
            PhysicalDiskNum = PartObject.Item("DiskNumber")
        Next
        Dim PhyDiskSearcher As New ManagementObjectSearcher(WmiScope, "SELECT * FROM MSFT_PhysicalDisk WHERE DeviceID = " & PhysicalDiskNum)
        For Each PhyDisk As ManagementObject In PhyDiskSearcher.Get
            Dim mDeviceId As Object = PhyDisk.Item("DeviceID")
            ' mDeviceId is an Object, so each comparison with an integer goes through Visual
            ' Basic's late-bound conversion of the WMI value.
            If mDeviceId = 0 Then
                PhysicalDiskType = "DeviceID=0"
            ElseIf mDeviceId = 1 Then
                PhysicalDiskType = "DeviceID=1"
            ElseIf mDeviceId = 2 Then
                PhysicalDiskType = "DeviceID=2"
            ElseIf mDeviceId = 3 Then
                PhysicalDiskType = "DeviceID=3"
            ElseIf mDeviceId = 4 Then
                PhysicalDiskType = "DeviceID=4"
            ElseIf mDeviceId = 5 Then
                PhysicalDiskType = "DeviceID=5"
            ElseIf mDeviceId = 6 Then
                PhysicalDiskType = "DeviceID=6"
            Else
                PhysicalDiskType = "Unknown"
            End If
        Next
        ' When the second query returns no disk, PhysicalDiskType keeps its initial empty string,
        ' and both labels are cleared.
        GetPartitionMediaType = PhysicalDiskType
        Label349.Text = PhysicalDiskType
        Label353.Text = PhysicalDiskType
    End Function
    Private Sub Button137_Click(sender As Object, e As EventArgs) Handles Button137.Click
        Button108_Click(Button108, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Stores UPGRADE=2 under section MAIN in the INI file named by TextBox2, starts the downloaded
    ''' setup program and closes this form. Because of On Error Resume Next, a missing setup file
    ''' still lets the form close.
    ''' </summary>
    Private Sub Label257_Click(sender As Object, e As EventArgs) Handles Label257.Click
        On Error Resume Next
        Dim m_ApplicationExe As String = Environ("USERPROFILE") & "\downloads\BriroVel Setup (Release)\SetupIXRORIO.exe"
        Call WritePrivateProfileString("MAIN", "UPGRADE", "2", TextBox2.Text)
        Process.Start(m_ApplicationExe)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Behaves the same as Label257_Click, so clicking the panel itself also starts the upgrade.
    ''' </summary>
    Private Sub Panel26_Click(sender As Object, e As EventArgs) Handles Panel26.Click
        On Error Resume Next
        Dim m_ApplicationExe As String = Environ("USERPROFILE") & "\downloads\BriroVel Setup (Release)\SetupIXRORIO.exe"
        Call WritePrivateProfileString("MAIN", "UPGRADE", "2", TextBox2.Text)
        Process.Start(m_ApplicationExe)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the support contact page in the default browser. If the shell cannot open it, Label357
    ''' is shown instead, as the third entry (index 2) of FlowLayoutPanel2, at the panel's fixed
    ''' 515,53 position and 310×556 size.
    ''' </summary>
    Private Sub Button138_Click(sender As Object, e As EventArgs) Handles Button138.Click
        Try
            Dim link As String = "https://www.contoso-support.example/#contactus"
            Process.Start(link)
        Catch ex As Exception
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            ' The panel is brought to the front only while Label80 is hidden, so it does not cover
            ' whatever Label80 belongs to.
            If Label80.Visible = True Then
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
        End Try
    End Sub
    ''' <summary>
    ''' Shows a notice that the user is leaving the support application before opening an external
    ''' driver-download page. It falls back to Label357 in the same way as Button138.
    ''' </summary>
    Private Sub Button139_Click(sender As Object, e As EventArgs) Handles Button139.Click
        Try
            MessageBox.Show("You are leaving Contoso Support and opening www.lg.com.", "Contoso Support")
            Dim link As String = "https://www.lg.com/us/support/software-firmware-drivers"
            Process.Start(link)
        Catch ex As Exception
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            If Label80.Visible = True Then
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
        End Try
    End Sub
    ''' <summary>
    ''' Runs only while Panel17 is shown. It sets the uptime button's caption from the "Calsarex
    ''' Uptime" Run entries in both the native and WOW6432Node registry views.
    ''' </summary>
    Private Sub Timer56_Tick(sender As Object, e As EventArgs) Handles Timer56.Tick
        If Panel17.Visible = False Then Return
        Dim value As Object
        Dim value1 As Object
        ' GetValue returns Nothing when the key or value is absent, and Nothing = "" is True in
        ' Visual Basic, so a missing entry counts as off.
        value = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", "Calsarex Uptime", Nothing)
        value1 = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Run\", "Calsarex Uptime", Nothing)
        If value = "" Then
            Button117.Text = "Turn Uptime On"
        Else
            Button117.Text = "Turn Uptime Off"
        End If
        ' This second test overwrites the first one's caption. The result is "Turn Uptime On" only
        ' when both registry views lack the entry; for example, an entry in just the WOW6432Node
        ' view gives "Turn Uptime Off".
        If value1 = "" AndAlso value = "" Then
            Button117.Text = "Turn Uptime On"
        Else
            Button117.Text = "Turn Uptime Off"
        End If
    End Sub
    ''' <summary>
    ''' Starts DISM RestoreHealth in a command window. "/k" keeps the window open after DISM ends so
    ''' its output stays readable. The "runas" verb with UseShellExecute=True asks for elevation
    ''' through UAC.
    ''' </summary>
    Private Sub Button142_Click(sender As Object, e As EventArgs) Handles Button142.Click
        Try
            Dim cmdProcess = New Process
            cmdProcess.StartInfo.FileName = "C:\Windows\System32\cmd.exe"
            cmdProcess.StartInfo.Arguments = ("/k Dism.exe /online /cleanup-image /restorehealth")
            cmdProcess.StartInfo.Verb = "runas"
            cmdProcess.StartInfo.UseShellExecute = True
            cmdProcess.Start()
        Catch ex As Exception
            MessageBox.Show("Error running DISM", "Contoso Support")
        End Try
    End Sub
    ''' <summary>
    ''' Same elevated cmd.exe pattern as Button142, but it runs "sfc /scannow".
    ''' </summary>
    Private Sub Button140_Click(sender As Object, e As EventArgs) Handles Button140.Click
        Try
            Dim cmdProcess = New Process
            cmdProcess.StartInfo.FileName = "C:\Windows\System32\cmd.exe"
            cmdProcess.StartInfo.Arguments = ("/k sfc.exe /scannow")
            cmdProcess.StartInfo.Verb = "runas"
            cmdProcess.StartInfo.UseShellExecute = True
            cmdProcess.Start()
        Catch ex As Exception
            MessageBox.Show("Error running SFC", "Contoso Support")
        End Try
    End Sub
    ''' <summary>
    ''' Every change to Label288's text is written straight to WINDOWSDISMREPAIRREBOOT in the INI
    ''' file, so setting the label is how other handlers persist this flag across a restart.
    ''' </summary>
    Private Sub Label288_TextChanged(sender As Object, e As EventArgs) Handles Label288.TextChanged
        Call WritePrivateProfileString("MAIN", "WINDOWSDISMREPAIRREBOOT", Label288.Text, TextBox2.Text)
    End Sub
    ''' <summary>
    ''' Persists Label311's text as WINDOWSSFCREPAIRREBOOT each time it changes.
    ''' </summary>
    Private Sub Label311_TextChanged(sender As Object, e As EventArgs) Handles Label311.TextChanged
        Call WritePrivateProfileString("MAIN", "WINDOWSSFCREPAIRREBOOT", Label311.Text, TextBox2.Text)
    End Sub
    ''' <summary>
    ''' Persists Label320's text as WINGETREBOOT each time it changes.
    ''' </summary>
    Private Sub Label320_TextChanged(sender As Object, e As EventArgs) Handles Label320.TextChanged
        Call WritePrivateProfileString("MAIN", "WINGETREBOOT", Label320.Text, TextBox2.Text)
    End Sub
    ''' <summary>
    ''' Runs only while Panel31 is visible. It sets Label306 to On or Off for the BriroVel Run entry
    ''' and enables or disables Button3 on both Form16 and Form17 to match.
    ''' </summary>
    Private Sub Timer57_Tick(sender As Object, e As EventArgs) Handles Timer57.Tick
        If Panel31.Visible = False Then Return
        Dim value As Object
        Dim value1 As Object
        Dim value2 As Object
        Dim value3 As Object
        value = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", "BriroVel", Nothing)
        value1 = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Run\", "BriroVel", Nothing)
        ' value2 and value3 read the same keys as value and value1.
        value2 = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", "BriroVel", Nothing)
        value3 = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Run\", "BriroVel", Nothing)
        If value2 = "" Then
            Label306.Text = "Off"
            Form16.Button3.Enabled = False
            Form17.Button3.Enabled = False
        Else
            Label306.Text = "On"
            Form16.Button3.Enabled = True
            Form17.Button3.Enabled = True
        End If
        If value3 = "" Then
            Label306.Text = "Off"
            Form16.Button3.Enabled = False
            Form17.Button3.Enabled = False
        Else
            Label306.Text = "On"
            Form16.Button3.Enabled = True
            Form17.Button3.Enabled = True
        End If
        If value = "" Then
            Label306.Text = "Off"
            Form16.Button3.Enabled = False
            Form17.Button3.Enabled = False
        Else
            Label306.Text = "On"
            Form16.Button3.Enabled = True
            Form17.Button3.Enabled = True
        End If
        ' Each If block overwrites the previous one's result, so only this last test decides. The
        ' result is "Off" only when the entry is missing or empty in both registry views; an entry
        ' in either view gives "On".
        If value1 = "" AndAlso value = "" Then
            Label306.Text = "Off"
            Form16.Button3.Enabled = False
            Form17.Button3.Enabled = False
        Else
            Label306.Text = "On"
            Form16.Button3.Enabled = True
            Form17.Button3.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Sets Label288 to "1", which through Label288_TextChanged stores the DISM reboot flag, and
    ''' then restarts the machine at once ("-r -t 00").
    ''' </summary>
    Private Sub Label312_Click(sender As Object, e As EventArgs) Handles Label312.Click
        Label288.Text = "1"
        ' Label306 holds Timer57's last reading. When autorun was seen as Off, the helper
        ' executable next to the application is started before the restart.
        If Label306.Text = "Off" Then
            Process.Start(Application.StartupPath() + "\IXRORIO_RAA_4.exe")
        End If
        MessageBox.Show("Contoso Support will restart your device and reopen Contoso Support to start the SFC Command", "Contoso Support")
        Process.Start("shutdown", "-r -t 00")
    End Sub
    ''' <summary>
    ''' Same restart sequence as Label312, but it sets Label311, which stores the SFC reboot flag
    ''' instead.
    ''' </summary>
    Private Sub Label313_Click(sender As Object, e As EventArgs) Handles Label313.Click
        Label311.Text = "1"
        If Label306.Text = "Off" Then
            Process.Start(Application.StartupPath() + "\IXRORIO_RAA_4.exe")
        End If
        MessageBox.Show("Contoso Support will restart your device and reopen Contoso Support to start the DISM Command", "Contoso Support")
        Process.Start("shutdown", "-r -t 00")
    End Sub
    ''' <summary>
    ''' Dismisses the prerequisite notice. It warns that some features need .NET 10.0 or App
    ''' Installer, unlocks Panel2 and LinkLabel1, hides Panel43 and stops Timer58 from polling.
    ''' </summary>
    Private Sub Button143_Click(sender As Object, e As EventArgs) Handles Button143.Click
        MessageBox.Show("Certain items will not work correctly without Microsoft.NET 10.0 or Microsoft App Installer installed.", "Contoso Support")
        Panel2.Enabled = True
        LinkLabel1.Enabled = True
        Panel43.Visible = False
        Timer58.Enabled = False
    End Sub
    ''' <summary>
    ''' The "Downloading" caption guards against a second download starting. TextBox8 must read
    ''' "online". The actual download starts on Timer59's next tick.
    ''' </summary>
    Private Sub Button141_Click(sender As Object, e As EventArgs) Handles Button141.Click
        On Error Resume Next
        If Button141.Text = "Downloading" Then Return
        If TextBox8.Text = "online" Then
            ProgressBar15.Visible = True
            Timer59.Enabled = True
            Button141.Text = "Downloading"
        Else
            MessageBox.Show("Unable to find www.contoso-tech.example. Please make sure your device is online.", "Contoso Support")
        End If
    End Sub
    ''' <summary>
    ''' A right click opens the official .NET 10.0 download page instead and starts Timer58, which
    ''' watches for the runtime to appear.
    ''' </summary>
    Private Sub Button141_MouseDown(sender As Object, e As MouseEventArgs) Handles Button141.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim link1 As String = "https://dotnet.microsoft.com/en-us/download/dotnet/10.0"
            Process.Start(link1)
            Timer58.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Polls for the prerequisites. It first refreshes Label231 through Button144_Click, then
    ''' decides whether the Store button is offered and whether the prerequisite panel can close.
    ''' </summary>
    Private Sub Timer58_Tick(sender As Object, e As EventArgs) Handles Timer58.Tick
        On Error Resume Next
        Button144_Click(Button144, EventArgs.Empty)
        ' When Label279 reads "Server", the Store button stays disabled whatever is installed.
        If Label279.Text = "Server" Then
            Button149.Enabled = False
        Else
            'check if AppInstallerExists
            If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\AppData\Local\Microsoft\WindowsApps\winget.exe") Then
                Button149.Enabled = False
            Else
                Button149.Enabled = True
            End If
        End If
        ' Once a runtime folder is recorded in Label231 and the Store button is disabled, Panel2
        ' is unlocked, Panel43 is hidden and polling stops.
        If Not Label231.Text = "" Then
            If Button149.Enabled = True Then
            Else
                Panel2.Enabled = True
                Panel43.Visible = False
                Timer58.Enabled = False
            End If
        End If
        ' Any non-empty text sorts above "", so finding a runtime also disables the .NET download
        ' button.
        If Label231.Text > "" Then
            Button141.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Calls Button132's handler, shows Label303 as entry 1 of FlowLayoutPanel2 at its usual
    ''' position, then closes Form2 through Form8. Errors are ignored, so a failing step does not
    ''' stop the rest.
    ''' </summary>
    Private Sub Button145_Click(sender As Object, e As EventArgs) Handles Button145.Click
        On Error Resume Next
        Button132_Click(Button132, EventArgs.Empty)
        FlowLayoutPanel2.Location = New Point(515, 53)
        FlowLayoutPanel2.Size = New Size(310, 556)
        FlowLayoutPanel2.Visible = True
        FlowLayoutPanel2.Controls.SetChildIndex(Label303, 1)
        If Label80.Visible = True Then
        Else
            FlowLayoutPanel2.BringToFront()
        End If
        Form2.Close()
        Form3.Close()
        Form4.Close()
        Form5.Close()
        Form6.Close()
        Form7.Close()
        Form8.Close()
    End Sub
    Private Sub Button83_Click(sender As Object, e As EventArgs) Handles Button83.Click
        Button132_Click(Button132, EventArgs.Empty)
        Label8_Click(Label8, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Runs once, because it disables itself. It stores the installer URL and file name in
    ''' TextBox23 and TextBox24, creates the desktop download folder and starts an asynchronous
    ''' download, then starts Timer60 to wait for it.
    ''' </summary>
    Private Sub Timer59_Tick(sender As Object, e As EventArgs) Handles Timer59.Tick
        On Error Resume Next
        TextBox23.Text = "https://www.contoso-tech.example/download/dotnet/dotnet.exe"
        ' TextBox24 is also written by the media-tool download in Timer16, and Timer60 reads it
        ' again when launching setup, so both downloads share this value.
        TextBox24.Text = "dotnet.exe"
        Timer59.Enabled = False
        My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\Contoso Downloads\")
        Dim file As String = TextBox23.Text
        Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\Contoso Downloads\" + TextBox24.Text
        Dim client1 As System.Net.WebClient = New System.Net.WebClient()
        AddHandler client1.DownloadProgressChanged, AddressOf Download_ProgressChanged13
        AddHandler client1.DownloadFileCompleted, AddressOf DotNetDownload_Completed
        client1.DownloadFileAsync(New Uri(file), path)
        Timer60.Enabled = True
    End Sub
    ''' <summary>
    ''' Only failure or cancellation has an effect: polling stops, the button caption is restored
    ''' and an error message is shown. A successful download is finished by Timer60.
    ''' </summary>
    Private Sub DotNetDownload_Completed(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        EndFailedDownload(e, Timer60, Button141, "Download Microsoft .NET 10.0", "An error occured trying to download .NET Setup, Please try again.", "Contoso Support")
    End Sub
    ''' <summary>
    ''' Waits for ProgressBar15 (fed by Download_ProgressChanged13) to reach 100, then stops
    ''' polling, restores the caption and runs the downloaded installer with /install /quiet
    ''' /norestart.
    ''' </summary>
    Private Sub Timer60_Tick(sender As Object, e As EventArgs) Handles Timer60.Tick
        If ProgressBar15.Value = 100 Then
            Timer60.Enabled = False
            Button141.Text = "Download Microsoft .NET 10.0"
            Try
                Dim startInfoProc As ProcessStartInfo = New ProcessStartInfo
                startInfoProc.FileName = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\Contoso Downloads\" + TextBox24.Text
                startInfoProc.Arguments = "/install /quiet /norestart"
                startInfoProc.UseShellExecute = True
                startInfoProc.WindowStyle = ProcessWindowStyle.Normal
                Dim myProcess As Process = Process.Start(startInfoProc)
            Catch ex As Exception
                MessageBox.Show("An error occured trying to run .NET Setup")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Opens a Microsoft Store product page and restarts Timer58, so the prerequisite panel closes
    ''' once installation is detected.
    ''' </summary>
    Private Sub Button149_Click(sender As Object, e As EventArgs) Handles Button149.Click
        Dim link25 As String = "https://www.microsoft.com/store/productId/9NBLGGH4NNS1?ocid=pdpshare"
        Process.Start(link25)
        Timer58.Enabled = True
    End Sub
    ''' <summary>
    ''' Lists the top-level folders under the .NET WindowsDesktop.App shared directory whose names
    ''' start with "10". Each match overwrites Label231, so the last folder enumerated is kept; for
    ''' example, a single "10.0.1" folder leaves its full path there.
    ''' </summary>
    Private Sub Button144_Click(sender As Object, e As EventArgs) Handles Button144.Click
        Try
            For Each foundFile As String In My.Computer.FileSystem.GetDirectories("C:\Program Files\dotnet\shared\Microsoft.WindowsDesktop.App", FileIO.SearchOption.SearchTopLevelOnly, "10*")
                Label231.Text = foundFile
            Next
            ' Timer42 is enabled only when the directory listing succeeds. If the dotnet folder is
            ' missing, the exception is swallowed and Label231 keeps its earlier text.
            Timer42.Enabled = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Hides Panel40, then returns to the main view through Button132_Click only when none of the
    ''' listed panels and labels is still visible. Each of the close handlers below follows this
    ''' pattern, with its own list.
    ''' </summary>
    Private Sub Label322_Click(sender As Object, e As EventArgs) Handles Label322.Click
        Panel40.Visible = False
        If Panel26.Visible = False Then
            If Panel27.Visible = False Then
                If Panel28.Visible = False Then
                    If Panel29.Visible = False Then
                        If Panel45.Visible = False Then
                            If Label103.Visible = False Then
                                If Label178.Visible = False Then
                                    If Label303.Visible = False Then
                                        If Label305.Visible = False Then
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
    End Sub
    ''' <summary>
    ''' Hides Panel29. The check list here includes Panel55 and Panel40.
    ''' </summary>
    Private Sub Label325_Click(sender As Object, e As EventArgs) Handles Label325.Click
        Panel29.Visible = False
        If Panel55.Visible = False Then
            If Panel26.Visible = False Then
                If Panel27.Visible = False Then
                    If Panel28.Visible = False Then
                        If Panel40.Visible = False Then
                            If Panel45.Visible = False Then
                                If Label103.Visible = False Then
                                    If Label178.Visible = False Then
                                        If Label303.Visible = False Then
                                            If Label305.Visible = False Then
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
        End If
    End Sub
    ''' <summary>
    ''' Hides Panel39. Its list includes Panel40 but not Panel55.
    ''' </summary>
    Private Sub Label323_Click(sender As Object, e As EventArgs) Handles Label323.Click
        Panel39.Visible = False
        If Panel26.Visible = False Then
            If Panel27.Visible = False Then
                If Panel28.Visible = False Then
                    If Panel29.Visible = False Then
                        If Panel40.Visible = False Then
                            If Panel45.Visible = False Then
                                If Label103.Visible = False Then
                                    If Label178.Visible = False Then
                                        If Label303.Visible = False Then
                                            If Label305.Visible = False Then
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
        End If
    End Sub
    ''' <summary>
    ''' Hides Panel28 and checks Panel55 along with the others before returning to the main view.
    ''' </summary>
    Private Sub Label319_Click(sender As Object, e As EventArgs) Handles Label319.Click
        Panel28.Visible = False
        If Panel55.Visible = False Then
            If Panel26.Visible = False Then
                If Panel27.Visible = False Then
                    If Panel29.Visible = False Then
                        If Panel40.Visible = False Then
                            If Panel45.Visible = False Then
                                If Label103.Visible = False Then
                                    If Label178.Visible = False Then
                                        If Label303.Visible = False Then
                                            If Label305.Visible = False Then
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
        End If
    End Sub
    ''' <summary>
    ''' Hides Panel45, using the same full list as Label325 with Panel29 in place of Panel45.
    ''' </summary>
    Private Sub Label324_Click(sender As Object, e As EventArgs) Handles Label324.Click
        Panel45.Visible = False
        If Panel55.Visible = False Then
            If Panel26.Visible = False Then
                If Panel27.Visible = False Then
                    If Panel28.Visible = False Then
                        If Panel29.Visible = False Then
                            If Panel40.Visible = False Then
                                If Label103.Visible = False Then
                                    If Label178.Visible = False Then
                                        If Label303.Visible = False Then
                                            If Label305.Visible = False Then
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
        End If
    End Sub
    Private Sub Label310_Click(sender As Object, e As EventArgs) Handles Label310.Click
        On Error Resume Next
        Dim link25 As String = "https://learn.microsoft.com/en-us/lifecycle/products/windows-10-home-and-pro"
        Process.Start(link25)
    End Sub
    ''' <summary>
    ''' TextBox3 is compared with "19045" as a string, one character at a time. For example, "22631"
    ''' sorts higher, so the handler returns without opening the processor-requirements page.
    ''' </summary>
    Private Sub Label151_Click(sender As Object, e As EventArgs) Handles Label151.Click
        Dim value As Object
        value = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "UBR", Nothing)
        If TextBox3.Text > "19045" Then Return
        Dim link20 As String = "https://learn.microsoft.com/en-us/windows-hardware/design/minimum/windows-processor-requirements"
        Process.Start(link20)
    End Sub
    ''' <summary>
    ''' Uses the same string test as the click handler, so the hand cursor appears exactly when a
    ''' click would open the page.
    ''' </summary>
    Private Sub Label151_MouseHover(sender As Object, e As EventArgs) Handles Label151.MouseHover
        Dim value As Object
        value = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "UBR", Nothing)
        If TextBox3.Text > "19045" Then
            Label151.Cursor = Cursors.Default
        Else
            Label151.Cursor = Cursors.Hand
        End If
    End Sub
    ''' <summary>
    ''' Duplicates Button138: it opens the contact page, or falls back to showing Label357.
    ''' </summary>
    Private Sub Button147_Click(sender As Object, e As EventArgs) Handles Button147.Click
        Try
            Dim link As String = "https://www.contoso-support.example/#contactus"
            Process.Start(link)
        Catch ex As Exception
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            If Label80.Visible = True Then
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
        End Try
    End Sub
End Class
