Imports System.Net
Imports System.Management
Imports System.Security.AccessControl
Imports System.IO
Imports System.Security.Principal
Imports System.IO.Ports
Imports System.Net.Mail
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Devices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Net.NetworkInformation
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens a product page in the browser. On failure it shows Label357 in FlowLayoutPanel2 at
    ''' index 2, at the fixed 515,53 position and 310×556 size. The declaration has no Handles
    ''' clause, so this handler runs only if it is attached to an event elsewhere.
    ''' </summary>
    Private Sub Button40_Click(sender As Object, e As EventArgs)
        Try
            Dim url As String = "https://www.parkstech.example/go/ixrorio"
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
            FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
            FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            If Label80.Visible = True Then
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Opens the release-notes page and hides both update panels. A failure to open the page shows
    ''' Label357 instead, and in that case the panels stay as they were.
    ''' </summary>
    Private Sub Button41_Click(sender As Object, e As EventArgs) Handles Button41.Click
        Try
            Dim url As String = "https://www.parkstech.example/download/ixrorio/releasenotes.htm"
            System.Diagnostics.Process.Start(url)
            Panel27.Visible = False
            Panel26.Visible = False
        Catch ex As Exception
            FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
            FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            If Label80.Visible = True Then
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Creates a desktop shortcut to BriroVel.exe in the application's own folder through the
    ''' WScript.Shell COM object. On Error Resume Next hides any COM or save failure.
    ''' </summary>
    Private Sub Button42_Click(sender As Object, e As EventArgs) Handles Button42.Click
        On Error Resume Next
        Panel27.Visible = False
        Panel26.Visible = False
        Dim linkPath As String = System.Environment.GetEnvironmentVariable("USERPROFILE") & "\desktop\Calsarex Computers.lnk"
        With CreateObject("WScript.Shell").CreateShortcut(linkPath)
            .TargetPath = Application.StartupPath & "\BriroVel.exe"
            .Description = "BriroVel"
            .Save()
        End With
    End Sub
    ''' <summary>
    ''' Starts the release-setup download. The "Downloading" caption blocks a second start. The
    ''' desktop folder "BriroVel Setup (Release)" is deleted first; with On Error Resume Next, a
    ''' missing folder is ignored. Timer9 performs the download on its next tick.
    ''' </summary>
    Private Sub Button46_Click(sender As Object, e As EventArgs) Handles Button46.Click
        On Error Resume Next
        Panel27.Visible = False
        Panel26.Visible = False
        ProgressBar2.Visible = True
        If Button46.Text = "Downloading" Then
            Exit Sub
        End If
        If TextBox8.Text = "online" Then 'Has internet access.
            Dim oldIxrorioDir2 As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\BriroVel Setup (Release)"
            System.IO.Directory.Delete(oldIxrorioDir2, True)
            Timer9.Enabled = True
            Button46.Text = "Downloading"
        Else
            MessageBox.Show("Unable to find www.parkstech.example. Please make sure your device is online.", "BriroVel")
        End If
    End Sub
    ''' <summary>
    ''' A right click opens the release installer's URL directly in the browser instead of
    ''' downloading it in-app.
    ''' </summary>
    Private Sub Button46_MouseDown(sender As Object, e As MouseEventArgs) Handles Button46.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim url As String = "https://www.parkstech.example/download/ixrorio/ixrorio13/SetupIXRORIO.exe"
            System.Diagnostics.Process.Start(url)
        End If
    End Sub
    ''' <summary>
    ''' Beta counterpart of Button46: it shows ProgressBar1, removes the desktop beta folder and
    ''' starts Timer10.
    ''' </summary>
    Private Sub Button47_Click(sender As Object, e As EventArgs) Handles Button47.Click
        On Error Resume Next
        Panel27.Visible = False
        Panel26.Visible = False
        ProgressBar1.Visible = True
        If Button47.Text = "Downloading" Then
            Exit Sub
        End If
        If TextBox8.Text = "online" Then 'Has internet access.
            Dim oldIxrorioDir As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\BriroVel Setup (Beta)"
            System.IO.Directory.Delete(oldIxrorioDir, True)
            Timer10.Enabled = True
            Button47.Text = "Downloading"
        Else
            MessageBox.Show("Unable to find www.parkstech.example. Please make sure your device is online.", "BriroVel")
        End If
    End Sub
    ''' <summary>
    ''' A right click opens the beta installer URL in the browser.
    ''' </summary>
    Private Sub Button47_MouseDown(sender As Object, e As MouseEventArgs) Handles Button47.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim url As String = "https://www.parkstech.example/download/ixrorio/beta/SetupIXRORIO.exe"
            System.Diagnostics.Process.Start(url)
        End If
    End Sub
    ''' <summary>
    ''' Runs once, because it disables itself first. It makes sure the release folder under the
    ''' user's downloads exists, downloads SetupIXRORIO.exe there asynchronously and starts Timer13,
    ''' which waits for completion.
    ''' </summary>
    Private Sub Timer9_Tick(sender As Object, e As EventArgs) Handles Timer9.Tick
        On Error Resume Next
        Timer9.Enabled = False
        My.Computer.FileSystem.CreateDirectory(System.Environment.GetEnvironmentVariable("USERPROFILE") & "\downloads\BriroVel Setup (Release)")
        Dim fileLinkString As String = "https://www.parkstech.example/download/ixrorio/ixrorio13/SetupIXRORIO.exe"
        Dim destFileNamePath As String = System.Environment.GetEnvironmentVariable("USERPROFILE") & "\downloads\BriroVel Setup (Release)\SetupIXRORIO.exe"
        Dim clientPC As New WebClient()
        ' Progress feeds ProgressBar2, and Timer13 treats a value of 100 as the signal that the
        ' download finished.
        AddHandler clientPC.DownloadProgressChanged, AddressOf Download_ProgressChanged1
        AddHandler clientPC.DownloadFileCompleted, AddressOf Download_Completed1
        clientPC.DownloadFileAsync(New Uri(fileLinkString), destFileNamePath)
        Timer13.Enabled = True
    End Sub
    ''' <summary>
    ''' Same as Timer9 for the beta build. Progress goes to ProgressBar1, and Timer14 handles
    ''' completion.
    ''' </summary>
    Private Sub Timer10_Tick(sender As Object, e As EventArgs) Handles Timer10.Tick
        On Error Resume Next
        Timer10.Enabled = False
        My.Computer.FileSystem.CreateDirectory(System.Environment.GetEnvironmentVariable("USERPROFILE") & "\downloads\BriroVel Setup (Beta)")
        Dim fileLinkString As String = "https://www.parkstech.example/download/ixrorio/beta/SetupIXRORIO.exe"
        Dim destFileNamePath As String = System.Environment.GetEnvironmentVariable("USERPROFILE") & "\downloads\BriroVel Setup (Beta)\SetupIXRORIO.exe"
        Dim clientPC As New WebClient()
        AddHandler clientPC.DownloadProgressChanged, AddressOf Download_ProgressChanged
        AddHandler clientPC.DownloadFileCompleted, AddressOf BetaDownload_Completed
        clientPC.DownloadFileAsync(New Uri(fileLinkString), destFileNamePath)
        Timer14.Enabled = True
    End Sub
    ''' <summary>
    ''' Downloads the data INI to a ".tmp" name in the folder held by TextBox16. Download_Completed2
    ''' renames it only after a successful transfer, so an interrupted download never replaces the
    ''' existing file.
    ''' </summary>
    Private Sub Timer11_Tick(sender As Object, e As EventArgs) Handles Timer11.Tick
        On Error Resume Next
        Timer11.Enabled = False
        Dim fileLinkString As String = "https://www.parkstech.example/download/ixrorio/ixrorio13/IXRORIOData.ini"
        Dim destFileNamePath As String = TextBox16.Text & "\IXRORIOData.ini.tmp"
        Dim clientPC As New WebClient()
        AddHandler clientPC.DownloadProgressChanged, AddressOf Download_ProgressChanged2
        AddHandler clientPC.DownloadFileCompleted, AddressOf Download_Completed2
        clientPC.DownloadFileAsync(New Uri(fileLinkString), destFileNamePath)
        Timer15.Enabled = True
    End Sub
    Private Sub Download_Completed1(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
        ' Forces the bar to 100 on success so Timer13 sees completion even when the last progress
        ' event rounded below 100.
        If e.Error Is Nothing AndAlso Not e.Cancelled Then ProgressBar2.Value = 100
        EndFailedDownload(e, Timer13, Button46, "Download IXRORIO Release")
    End Sub
    ''' <summary>When a download failed or was cancelled, stops the timer that polls its progress,
    ''' gives its button the caption back and, when one is given, shows the message.</summary>
    Private Sub EndFailedDownload(e As AsyncCompletedEventArgs, poller As Timer, button As Button, caption As String,
                                  Optional message As String = Nothing, Optional title As String = "BriroVel")
        If e.Error Is Nothing AndAlso Not e.Cancelled Then Return
        poller.Enabled = False
        button.Text = caption
        If message IsNot Nothing Then MessageBox.Show(message, title)
    End Sub
    ''' <summary>
    ''' Beta counterpart: only a failed or cancelled download has an effect here. The success path
    ''' relies on Download_ProgressChanged reaching 100.
    ''' </summary>
    Private Sub BetaDownload_Completed(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
        EndFailedDownload(e, Timer14, Button47, "Download IXRORIO Beta")
    End Sub
    ''' <summary>
    ''' Besides the shared failure handling, re-enables both version checkboxes after a failure so
    ''' the user can pick a version again.
    ''' </summary>
    Private Sub MediaToolDownload_Completed(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
        EndFailedDownload(e, Timer17, Button24, "Windows® Media Creation Tool")
        If e.Error IsNot Nothing OrElse e.Cancelled Then
            CheckBox5.Enabled = True
            CheckBox6.Enabled = True
        End If
    End Sub
    Private Sub Download_Completed2(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
        Try
            ' MoveFile with overwrite True replaces the live IXRORIOData.ini. It runs only when
            ' the download neither failed nor was cancelled.
            If e.Error Is Nothing AndAlso Not e.Cancelled Then My.Computer.FileSystem.MoveFile(TextBox16.Text & "\IXRORIOData.ini.tmp", TextBox16.Text & "\IXRORIOData.ini", True)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
        EndFailedDownload(e, Timer15, Button45, "Update Database")
    End Sub
    ''' <summary>
    ''' Sets the bar to the percentage received, rounded half away from zero. For example, 512 of
    ''' 2048 bytes gives 25, and 1990 of 2000 gives 99.5, which rounds to 100. WebClient reports -1
    ''' as the total when the size is unknown; the resulting value falls outside the bar's range,
    ''' the exception is caught and printed to debug output, and the bar keeps its last value. The
    ''' handlers below follow the same formula.
    ''' </summary>
    Sub Download_ProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar1.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged1(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar2.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Drives two bars, ProgressBar3 and ProgressBar9, from one download. Timer15 watches
    ''' ProgressBar3.
    ''' </summary>
    Sub Download_ProgressChanged2(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar3.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
            ProgressBar9.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged3(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar4.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged5(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar7.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged6(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar6.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged7(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar8.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged8(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar10.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged9(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar11.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged10(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar12.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged11(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar13.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    Sub Download_ProgressChanged12(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar14.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Feeds ProgressBar15, which Timer60 polls before running the .NET installer.
    ''' </summary>
    Sub Download_ProgressChanged13(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar15.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Feeds ProgressBar17, which Timer55 polls before extracting the zip.
    ''' </summary>
    Sub Download_ProgressChanged14(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            ProgressBar17.Value = Math.Round(CDbl(e.BytesReceived / e.TotalBytesToReceive) * 100.0R, 0, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Debug.Print(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Starts the database update: it guards on the "Downloading" caption, requires TextBox8 to be
    ''' "online", resets ProgressBar3 so Timer15 does not see an old 100, and lets Timer11 start the
    ''' download.
    ''' </summary>
    Private Sub Button45_Click(sender As Object, e As EventArgs) Handles Button45.Click
        On Error Resume Next
        Panel27.Visible = False
        Panel26.Visible = False
        ProgressBar3.Visible = True
        If Button45.Text = "Downloading" Then
            Exit Sub
        End If
        If TextBox8.Text = "online" Then 'Has internet access.
            ProgressBar3.Value = 0
            Timer11.Enabled = True
            Button45.Text = "Downloading"
        Else
            MessageBox.Show("Unable to find www.parkstech.example. Please make sure your device is online.", "BriroVel")
        End If
    End Sub
    ''' <summary>
    ''' Enables Timer12 to refresh the autorun caption and starts the helper executable from the
    ''' application folder. If the helper cannot start, the handler quietly exits.
    ''' </summary>
    Private Sub Button44_Click(sender As Object, e As EventArgs) Handles Button44.Click
        Try
            Timer12.Enabled = True
            Panel27.Visible = False
            Panel26.Visible = False
            System.Diagnostics.Process.Start(Application.StartupPath & "\IXRORIO_RAA_1.exe")
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Acts only while Panel17 is visible. A Run entry missing from both registry views reads as
    ''' Nothing, which equals "", so the button then offers "Turn Autorun On"; an entry in either
    ''' view gives "Turn Autorun Off".
    ''' </summary>
    Private Sub Timer12_Tick(sender As Object, e As EventArgs) Handles Timer12.Tick
        If Panel17.Visible = False Then
            Exit Sub
        End If
        Dim ixrorioAutoRunValue As Object
        ixrorioAutoRunValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", "BriroVel", Nothing)
        Dim ixrorioAutoRunValue2 As Object
        ixrorioAutoRunValue2 = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Run\", "BriroVel", Nothing)
        If ixrorioAutoRunValue = "" AndAlso ixrorioAutoRunValue2 = "" Then
            Button44.Text = "Turn Autorun On"
        Else
            Button44.Text = "Turn Autorun Off"
        End If
    End Sub
    ''' <summary>
    ''' Each tick reloads the UPGRADE value into TextBox47 and enables Timer49, whether or not the
    ''' download is done. Once ProgressBar2 reaches 100, the downloaded file's size is checked
    ''' against TextBox45.
    ''' </summary>
    Private Sub Timer13_Tick(sender As Object, e As EventArgs) Handles Timer13.Tick
        On Error Resume Next
        TextBox47.Text = ReadINI("MAIN", "UPGRADE", TextBox2.Text)
        If ProgressBar2.Value = 100 Then
            Timer13.Enabled = False
            Button3.Visible = True
            Label24.Text = "Update Available"
            Button46.Text = "Download IXRORIO Release"
            Dim oldIxrorioSize_1 As Long
            oldIxrorioSize_1 = FileLen(Environ("USERPROFILE") & "\downloads\BriroVel Setup (Release)\SetupIXRORIO.exe")
            TextBox46.Text = oldIxrorioSize_1
            ' TextBox45's text is converted implicitly to a number for this comparison. An equal
            ' size counts as a good download; any other size, or an unreadable file, takes the
            ' Else branch.
            If oldIxrorioSize_1 = TextBox45.Text Then
                Dim linkPath7 As String = System.Environment.GetEnvironmentVariable("USERPROFILE") & "\desktop\Install BriroVel.lnk"
                With CreateObject("WScript.Shell").CreateShortcut(linkPath7)
                    .TargetPath = System.Environment.GetEnvironmentVariable("USERPROFILE") & "\downloads\BriroVel Setup (Release)\SetupIXRORIO.exe"
                    .Description = "BriroVel"
                    .Save()
                End With
                ' Marks the upgrade as ready (UPGRADE=1) and shows Panel26, whose click later
                ' launches setup with UPGRADE=2.
                WritePrivateProfileString("MAIN", "UPGRADE", "1", TextBox2.Text)
                Button3.Visible = True
                Panel27.Visible = False
                FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                FlowLayoutPanel2.Visible = True
                FlowLayoutPanel2.Controls.SetChildIndex(Panel26, 2)
                If Label80.Visible = True Then
                Else
                    FlowLayoutPanel2.BringToFront()
                End If
                Panel26.Visible = True
            Else
                ' A size mismatch removes the downloaded folder and the desktop shortcut, then
                ' shows Panel27 in slot 2 of FlowLayoutPanel2.
                Dim oldDownloadDir As New System.IO.DirectoryInfo(System.Environment.GetEnvironmentVariable("USERPROFILE") & "\downloads\BriroVel Setup (Release)\")
                System.IO.Directory.Delete(oldDownloadDir.ToString, True)
                My.Computer.FileSystem.DeleteFile(System.Environment.GetEnvironmentVariable("USERPROFILE") & "\desktop\Install BriroVel.lnk")
                Panel26.Visible = False
                FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                FlowLayoutPanel2.Visible = True
                FlowLayoutPanel2.Controls.SetChildIndex(Panel27, 2)
                If Label80.Visible = True Then
                Else
                    FlowLayoutPanel2.BringToFront()
                End If
                Panel27.Visible = True
            End If
        End If
        Timer49.Enabled = True
    End Sub
    ''' <summary>
    ''' Beta completion runs once ProgressBar1 hits 100. When the size matches TextBox44, it creates
    ''' a "/Silent" desktop shortcut, stores UPGRADE=2, starts setup silently without a window and
    ''' closes this form at once.
    ''' </summary>
    Private Sub Timer14_Tick(sender As Object, e As EventArgs) Handles Timer14.Tick
        On Error Resume Next
        If ProgressBar1.Value = 100 Then
            Timer14.Enabled = False
            Button47.Text = "Download IXRORIO Beta"
            Dim oldIxrorioSize_1 As Long
            oldIxrorioSize_1 = FileLen(Environ("USERPROFILE") & "\downloads\BriroVel Setup (Beta)\SetupIXRORIO.exe")
            TextBox46.Text = oldIxrorioSize_1
            If oldIxrorioSize_1 = TextBox44.Text Then
                Dim linkPath7 As String = System.Environment.GetEnvironmentVariable("USERPROFILE") & "\desktop\Install BriroVel (Beta).lnk"
                With CreateObject("WScript.Shell").CreateShortcut(linkPath7)
                    .TargetPath = System.Environment.GetEnvironmentVariable("USERPROFILE") & "\downloads\BriroVel Setup (Beta)\SetupIXRORIO.exe"
                    .arguments = "/Silent"
                    .Description = "BriroVel"
                    .Save()
                End With
                WritePrivateProfileString("MAIN", "UPGRADE", "2", TextBox2.Text)
                Dim objStartSetup As New ProcessStartInfo
                objStartSetup.FileName = System.Environment.GetEnvironmentVariable("USERPROFILE") & "\downloads\BriroVel Setup (Beta)\SetupIXRORIO.exe"
                objStartSetup.Arguments = "/silent"
                objStartSetup.UseShellExecute = False
                objStartSetup.CreateNoWindow = True
                Dim objStartSetupResult As Process = Process.Start(objStartSetup)
                Me.Close()
            Else
                ' A size mismatch deletes the beta download and its shortcut, shows Panel27 and
                ' enables Timer51.
                Dim oldDownloadDir As New System.IO.DirectoryInfo(System.Environment.GetEnvironmentVariable("USERPROFILE") & "\downloads\BriroVel Setup (Beta)\")
                System.IO.Directory.Delete(oldDownloadDir.ToString, True)
                My.Computer.FileSystem.DeleteFile(System.Environment.GetEnvironmentVariable("USERPROFILE") & "\desktop\Install BriroVel (Beta).lnk")
                FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                FlowLayoutPanel2.Visible = True
                FlowLayoutPanel2.Controls.SetChildIndex(Panel27, 2)
                If Label80.Visible = True Then
                Else
                    FlowLayoutPanel2.BringToFront()
                End If
                Panel27.Visible = True
                Timer51.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores the database button caption once ProgressBar3 reaches 100. The file itself is
    ''' renamed in Download_Completed2.
    ''' </summary>
    Private Sub Timer15_Tick(sender As Object, e As EventArgs) Handles Timer15.Tick
        If ProgressBar3.Value = 100 Then
            Timer15.Enabled = False
            Button45.Text = "Update Database"
        End If
    End Sub
    ''' <summary>
    ''' CheckBox5 selects the Windows 10 media-tool keys and CheckBox6 the Windows 11 keys, both
    ''' read from the INI file named by TextBox1. CheckBox5 wins when both are checked. When neither
    ''' is checked, the timer stays enabled and checks again on its next tick.
    ''' </summary>
    Private Sub Timer16_Tick(sender As Object, e As EventArgs) Handles Timer16.Tick
        If CheckBox5.Checked Then
            ' On Error Resume Next takes effect from here for the rest of the procedure, so bad
            ' INI data or a failed download start is skipped silently.
            On Error Resume Next
            TextBox23.Text = ReadINI("MAIN", "MEDIACREATIONTOOL10.URL", TextBox1.Text)
            TextBox24.Text = ReadINI("MAIN", "MEDIACREATIONTOOL10.FILENAME", TextBox1.Text)
            Timer16.Enabled = False
            My.Computer.FileSystem.CreateDirectory(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\")
            Dim url As String = TextBox23.Text
            Dim localSaveAs As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\" & TextBox24.Text
            Dim clientPC As New WebClient
            AddHandler clientPC.DownloadProgressChanged, AddressOf Download_ProgressChanged3
            AddHandler clientPC.DownloadFileCompleted, AddressOf MediaToolDownload_Completed
            clientPC.DownloadFileAsync(New Uri(url), localSaveAs)
            ' Timer17 polls for completion, and MediaToolDownload_Completed turns it off again
            ' after a failure.
            Timer17.Enabled = True
        Else
            If CheckBox6.Checked Then
                On Error Resume Next
                TextBox23.Text = ReadINI("MAIN", "MEDIACREATIONTOOL11.URL", TextBox1.Text)
                TextBox24.Text = ReadINI("MAIN", "MEDIACREATIONTOOL11.FILENAME", TextBox1.Text)
                Timer16.Enabled = False
                My.Computer.FileSystem.CreateDirectory(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\")
                Dim url As String = TextBox23.Text
                Dim localSaveAs As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Calsarex Downloads\" & TextBox24.Text
                Dim clientPC As New WebClient
                AddHandler clientPC.DownloadProgressChanged, AddressOf Download_ProgressChanged3
                AddHandler clientPC.DownloadFileCompleted, AddressOf MediaToolDownload_Completed
                clientPC.DownloadFileAsync(New Uri(url), localSaveAs)
                Timer17.Enabled = True
            End If
        End If
    End Sub
End Class
