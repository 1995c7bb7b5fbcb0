Imports System.IO

Partial Friend Class MibeDor
    Inherits UserControl

    ' The file Export System Log just made.

    ''' <summary>
    ''' Builds every tool, in the order it is listed on screen.
    ''' </summary>
    Private Function BuildItems() As List(Of ToolItem)
        ' Each entry is built by T from a title, a short command or location shown beside it, a
        ' description, a category and the action to run, and the list order is the display order.
        ' The toggle rows (lock screen, Windows 11 bypass and boot menu) get their title and
        ' description from functions that read the machine's current state. That state is read
        ' while the list is built, so the row text stays as it was then until a toggle changes it.
        ' Click handlers are invoked with Nothing and EventArgs.Empty, and none of them reads
        ' either argument.
        Dim items As New List(Of ToolItem) From {
            T("DISM", "Dism /online /restorehealth",
              "Check for and repair damaged Windows features and system files.", "Repair",
              Sub() ButtonRunDism_Click(Nothing, EventArgs.Empty), Nothing),
            T("System File Checker", "sfc /scannow",
              "Scan protected Windows files and restore any that are damaged.", "Repair",
              Sub() ButtonRunSfc_Click(Nothing, EventArgs.Empty), Nothing),
            T("Check Disk", "chkdsk /f",
              "Scan the system drive for file-system errors and repair them.", "Repair",
              Sub() ButtonCheckDisk_Click(Nothing, EventArgs.Empty), Nothing),
            T("WinRE Repair", "reagentc",
              "View and manage the Windows Recovery Environment.", "Repair",
              Sub() ButtonWinReRepair_Click(Nothing, EventArgs.Empty), Nothing),
            T("Repair Microsoft Store", "WSReset",
              "Reset the Microsoft Store cache to fix download and app problems.", "Repair",
              Sub() ButtonStoreRepair_Click(Nothing, EventArgs.Empty), Nothing),
            T("Rebuild Icon Cache", "iconcache*.db",
              "Fix desktop and taskbar icons that have gone white, blank or wrong.", "Repair",
              Sub() RebuildIconCache(), Nothing),
            T("MSRT", "MRT",
              "Run Microsoft's Malicious Software Removal Tool.", "Security",
              Sub() ButtonMalwareTool_Click(Nothing, EventArgs.Empty), Nothing),
            T("Autoruns", "live.sysinternals.com",
              "Download and run Microsoft Autoruns to review startup programs.", "Security",
              Sub() DownloadAndRunTool("https://live.sysinternals.com/autoruns.exe", "autoruns.exe", "Autoruns"), Nothing),
            T("Process Explorer", "live.sysinternals.com",
              "Download and run Microsoft Process Explorer to inspect running processes.", "Security",
              Sub() DownloadAndRunTool("https://live.sysinternals.com/procexp.exe", "procexp.exe", "Process Explorer"), Nothing),
            T(LockScreenTitle(), LockScreenSlug, LockScreenDesc(), "Security",
              Sub() ToggleLockScreen(), Nothing),
            T("Browser Hijack Repair", "Policies\Chrome | Edge",
              "Undo a home page, search engine or new tab page that malware has taken over.", "Security",
              Sub() OpenBrowserHijackRepair(), Nothing),
            T("Sharing (SMB)", "Get-SmbConfiguration",
              "Review and adjust file and print sharing (SMB) security settings.", "Security",
              Sub() OpenSmbSharing(), Nothing),
            T("Passwords", "Password generator",
              "Create a strong password and test how long it would take to crack.", "Security",
              Sub() OpenPasswordTools(), Nothing),
            T(Windows11BypassTitle(), Windows11BypassSlug,
              Windows11BypassDesc(), "Security",
              Sub() ToggleWindows11Bypass(), Nothing),
            T("Folder Locations", "Desktop | Documents | Downloads",
              "Check where this PC's folders really are, and whether programs can save to them.", "System",
              Sub() OpenFolderHealth(), Nothing),
            T("Component Services", "comexp.msc",
              "Open the Component Services (DCOM) management console.", "System",
              AddressOf SystemToolsService.OpenComponentServices, Nothing),
            T("Event Viewer", "eventvwr.msc",
              "Review Windows application, security and system event logs.", "System",
              AddressOf SystemToolsService.OpenEventViewer, Nothing),
            T("Export System Log", "Get-WinEvent | Export-Csv",
              "Save the Windows System event log as a CSV you can open in Excel or send, and zip the machine's crash dumps up with it.", "System",
              Sub() ExportSystemLog(), Nothing),
            T("MSConfig", "msconfig",
              "Open System Configuration for boot and startup options.", "System",
              AddressOf SystemToolsService.OpenSystemConfiguration, Nothing),
            T("Windows Settings", "ms-settings:",
              "Open the Windows Settings app.", "System",
              AddressOf SystemToolsService.OpenWindowsSettings, Nothing),
            T("Control Panel", "control",
              "Open the classic Windows Control Panel.", "System",
              AddressOf SystemToolsService.OpenControlPanel, Nothing),
            T("Network and Sharing Center", "Microsoft.NetworkAndSharingCenter",
              "Open the Network and Sharing Center Control Panel page.", "System",
              AddressOf SystemToolsService.OpenNetworkAndSharingCenter, Nothing),
            T("Repair Windows Update", "SoftwareDistribution",
              "Reset Windows Update: clear the downloaded update files and restart the update services.", "Updates",
              Sub() ButtonRepairUpdates_Click(Nothing, EventArgs.Empty), Nothing),
            T("Show | Hide Updates", "wushowhide.diagcab",
              "Download the troubleshooter that hides or restores specific Windows updates.", "Updates",
              Sub() DownloadAndRunTool("https://files.example/s/wushowhide.diagcab?raw=1",
                                       "wushowhide.diagcab", "Show or Hide Updates"), Nothing),
            T("Reset This PC", "ms-settings:recovery",
              "Reinstall Windows, keeping or removing your personal files.", "Recovery",
              Sub() ButtonResetPc_Click(Nothing, EventArgs.Empty), Nothing),
            T(BootMenuTitle(), BootMenuSlug,
              BootMenuDesc(), "Recovery",
              Sub() ToggleBootMenuPolicy(), Nothing),
            T("Backup System Drivers", "Dism /export-driver",
              "Export all third-party device drivers to a folder you choose.", "Recovery",
              Sub() BackupDrivers(), Nothing),
            T("Printers and Scanners", "ms-settings:printers",
              "Open the Printers & scanners settings page.", "Devices",
              AddressOf SystemToolsService.OpenPrintersSettings, Nothing),
            T("Devices and Printers", "control printers",
              "Open the classic Devices and Printers Control Panel page.", "Devices",
              AddressOf SystemToolsService.OpenDevicesAndPrinters, Nothing),
            T("Print Server Properties", "printui /s /t2",
              "Manage installed printer drivers and print server settings.", "Devices",
              AddressOf SystemToolsService.OpenPrintServerProperties, Nothing),
            T("Default Apps", "ms-settings:defaultapps",
              "Choose the default apps for email, browsing, music and more.", "Devices",
              AddressOf SystemToolsService.OpenDefaultAppsSettings, Nothing),
            T("Resolve network problems", "NetworkDiagnostics",
              "Run Windows' guided fix for a connection that is not working.", "Troubleshoot",
              Sub() OpenTroubleshooter("ms-contact-support://?ActivationType=NetworkDiagnostics&invoker=SettingsPageTroubleshooter"), Nothing),
            T("Fix audio or sound problem", "SettingsPageTroubleshootAudio",
              "Run Windows' guided fix for playback and recording faults.", "Troubleshoot",
              Sub() OpenTroubleshooter("ms-contact-support://settings/SettingsPageTroubleshootAudio"), Nothing),
            T("Fix printer problems", "SettingsPageTroubleshootPrinter",
              "Run Windows' guided fix for a printer that will not print.", "Troubleshoot",
              Sub() OpenTroubleshooter("ms-contact-support://settings/SettingsPageTroubleshootPrinter"), Nothing),
            T("Troubleshoot Windows Update", "SettingsPageTroubleshootWindowsUpdate",
              "Run Windows' guided fix for updates that will not download or install.", "Troubleshoot",
              Sub() OpenTroubleshooter("ms-contact-support://settings/SettingsPageTroubleshootWindowsUpdate"), Nothing),
            T("Troubleshoot Bluetooth problems", "SettingsPageTroubleshootBluetooth",
              "Run Windows' guided fix for pairing and connection faults.", "Troubleshoot",
              Sub() OpenTroubleshooter("ms-contact-support://settings/SettingsPageTroubleshootBluetooth"), Nothing),
            T("Resolve problems with your camera", "SettingsPageTroubleshootCamera",
              "Run Windows' guided fix for a camera that will not start.", "Troubleshoot",
              Sub() OpenTroubleshooter("ms-contact-support://settings/SettingsPageTroubleshootCamera"), Nothing),
            T("Troubleshoot video playback", "SettingsPageTroubleshootVideoPlayback",
              "Run Windows' guided fix for video that stutters or will not play.", "Troubleshoot",
              Sub() OpenTroubleshooter("ms-contact-support://settings/SettingsPageTroubleshootVideoPlayback"), Nothing),
            T("Fix Windows Media Player", "SettingsPageTroubleshootWMP",
              "Run Windows' guided fix for Windows Media Player.", "Troubleshoot",
              Sub() OpenTroubleshooter("ms-contact-support://settings/SettingsPageTroubleshootWMP"), Nothing),
            T("Fix program compatibility", "SettingsPageTroubleshootCompat",
              "Run Windows' guided fix for an older program that will not run.", "Troubleshoot",
              Sub() OpenTroubleshooter("ms-contact-support://settings/SettingsPageTroubleshootCompat"), Nothing)
        }
        ' A new list is built on every call and nothing here keeps a copy, so the caller owns it.
        Return items
    End Function

    ''' <summary>
    ''' Opens a specific Get Help troubleshooter by its URI, and falls back twice if that fails.
    ''' </summary>
    Private Sub OpenTroubleshooter(uri As String)
        Try
            ' If opening the specific troubleshooter throws for any reason, the Settings
            ' troubleshoot page is tried instead, so the user still lands near the right place.
            ProcessRunner.OpenShellItem(uri)
        Catch ex As Exception
            Try
                ProcessRunner.OpenShellItem("ms-settings:troubleshoot")
            Catch inner As Exception
                ' The user sees a message only when both attempts throw. The icon is informational
                ' because nothing on the machine was changed.
                MessageBox.Show(Me,
                    "Windows could not open its troubleshooters on this PC." & vbCrLf & vbCrLf &
                    "The Get Help app may have been removed from this installation.",
                    "Troubleshooters", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' The SMB window is modal and the Using block disposes it when it closes, so each click builds
    ''' a new form and none outlives the dialog.
    ''' </summary>
    Private Sub OpenSmbSharing()
        Using form As New SmbSharingForm()
            form.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Opens the Password Tools window over the main window. It is a
    ''' single-instance, non-modal tool kept for the length of a
    ''' support call: it is brought forward rather than duplicated.
    ''' </summary>
    Private Sub OpenPasswordTools()
        ' An existing window is reused only while it is still alive. The IsDisposed test guards
        ' against a reference to a form that has already been torn down.
        If _passwordForm IsNot Nothing AndAlso Not _passwordForm.IsDisposed Then
            ' A minimized window is put back to Normal before Activate brings it forward.
            If _passwordForm.WindowState = FormWindowState.Minimized Then
                _passwordForm.WindowState = FormWindowState.Normal
            End If
            _passwordForm.Activate()
            Return
        End If

        ' Unlike the modal tools, this form is shown with Show and not wrapped in Using. It stays
        ' open alongside the main window, and WinForms disposes it when it is closed.
        _passwordForm = New PasswordToolsForm()
        ' The FormClosed handler clears the field, which is what lets the next call create a new
        ' window instead of trying to activate a closed one.
        AddHandler _passwordForm.FormClosed, AddressOf PasswordToolsClosed
        ' Placement has to happen before Show, because PlaceOverMainWindow switches StartPosition
        ' to Manual and the start position is applied when the form is first shown.
        PlaceOverMainWindow(_passwordForm)
        _passwordForm.Show()
    End Sub

    ''' <summary>
    ''' Runs when the user closes the password window. Dropping the reference here pairs with the
    ''' check at the top of OpenPasswordTools.
    ''' </summary>
    Private Sub PasswordToolsClosed(sender As Object, e As FormClosedEventArgs)
        _passwordForm = Nothing
    End Sub

    ''' <summary>
    ''' Positions a window over the centre of the main window, on the same
    ''' screen, clamped so it stays fully on that screen. Used for tool
    ''' windows that should sit over the app rather than wherever Windows
    ''' happens to place them.
    ''' </summary>
    Private Sub PlaceOverMainWindow(window As Form)
        ' FindForm returns the form hosting this control, or Nothing if the control is not on a
        ' form yet. In that case the window is simply centred on the screen.
        Dim main As Form = FindForm()
        If main Is Nothing Then
            window.StartPosition = FormStartPosition.CenterScreen
            Return
        End If

        ' Uses the working area, which excludes the taskbar, of the screen that holds the largest
        ' part of the main window.
        Dim work As Rectangle = Screen.FromControl(main).WorkingArea
        ' Integer division centres the window. For example, a 600-pixel-wide window over an
        ' 800-pixel-wide main window at Left 1500 gives x = 1500 + 200 \ 2 = 1600.
        Dim x As Integer = main.Left + (main.Width - window.Width) \ 2
        Dim y As Integer = main.Top + (main.Height - window.Height) \ 2

        window.StartPosition = FormStartPosition.Manual
        ' Each coordinate is clamped into the working area. With a working area from 0 to 1920, x
        ' = 1600 becomes Min(1600, 1920 - 600) = 1320, which keeps the right edge on screen. Max
        ' is applied last, so a window larger than the working area is pinned to the left or top
        ' edge rather than pushed off it.
        window.Location = New Point(
            Math.Max(work.Left, Math.Min(x, work.Right - window.Width)),
            Math.Max(work.Top, Math.Min(y, work.Bottom - window.Height)))
    End Sub

    ''' <summary>
    ''' The computer's current <c>bootmenupolicy</c>, read from bcdedit and
    ''' cached so the row's label and tooltip can both follow it without
    ''' doubling the number of bcdedit calls.
    ''' </summary>
    Private Function CurrentBootMenuPolicy() As SystemToolsService.BootMenuPolicy
        ' A separate flag records whether bcdedit has been asked at all, because every enum value,
        ' Unknown included, is a valid cached result. Clearing the flag forces the next call to
        ' read again.
        If Not _bootMenuPolicyRead Then
            _bootMenuPolicy = SystemToolsService.GetBootMenuPolicy()
            _bootMenuPolicyRead = True
        End If
        ' The cached value is returned even when it is Unknown, so a failed read sticks until
        ' something clears the flag.
        Return _bootMenuPolicy
    End Function

    ''' <summary>
    ''' The row names the state to move to, which is the opposite of where
    ''' the machine stands now: on Legacy it offers the standard menu, and
    ''' on the standard menu it offers the legacy one.
    ''' </summary>
    Private Function BootMenuTitle() As String
        ' Unknown, or any other value, falls through to a neutral title that names neither menu.
        Select Case CurrentBootMenuPolicy()
            Case SystemToolsService.BootMenuPolicy.Legacy
                Return "Standard Boot Menu"
            Case SystemToolsService.BootMenuPolicy.Standard
                Return "Legacy Boot Menu"
            Case Else
                Return "Boot Menu Policy"
        End Select
    End Function

    ''' <summary>
    ''' Matches BootMenuTitle case for case, and both read the same cached value, so the row's title
    ''' and description always describe the same state.
    ''' </summary>
    Private Function BootMenuDesc() As String
        Select Case CurrentBootMenuPolicy()
            Case SystemToolsService.BootMenuPolicy.Legacy
                Return "The boot menu is Legacy (text). Switch back to the standard graphical menu."
            Case SystemToolsService.BootMenuPolicy.Standard
                Return "The boot menu is Standard. Switch to the legacy text menu, so F8 works at startup."
            Case Else
                Return "Switch between the legacy and standard Windows boot menu."
        End Select
    End Function

    ''' <summary>
    ''' Reads the current boot menu setting, asks before changing it, and if
    ''' the change goes through updates the label and description on the row.
    ''' </summary>
    Private Sub ToggleBootMenuPolicy()
        ' The cached value may date from when the row was built, which is also the state the row
        ' is currently offering to change.
        Dim current = CurrentBootMenuPolicy()
        If current = SystemToolsService.BootMenuPolicy.Unknown Then
            ' bcdedit may not have answered this time. Ask again before
            ' concluding that the setting can't be read.
            _bootMenuPolicyRead = False
            current = CurrentBootMenuPolicy()
        End If

        ' A second Unknown stops here, before any confirmation. Without the current state there is
        ' no way to tell which direction the switch should go.
        If current = SystemToolsService.BootMenuPolicy.Unknown Then
            MessageBox.Show(Me,
                "Windows wouldn't report the boot menu setting. Close and reopen " &
                "BriroVel, and choose Yes when it offers to restart " &
                "with administrative privileges.",
                "Boot Menu Policy", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' toLegacy is True only for Standard. Unknown has already returned above, so False here
        ' means the machine is on Legacy and the switch goes back to Standard.
        Dim toLegacy = current = SystemToolsService.BootMenuPolicy.Standard

        Dim describe =
            If(toLegacy,
               "Switch to the legacy (text) boot menu?" & vbCrLf & vbCrLf &
               "F8 at startup then reaches Safe Mode and the other startup settings, " &
               "which is useful on a PC that won't start normally.",
               "Switch back to the standard (graphical) boot menu?" & vbCrLf & vbCrLf &
               "This is the Windows default.")

        ' The confirmation combines the text for this direction with a restart note shared by both
        ' directions.
        Dim answer = MessageBox.Show(Me, describe & vbCrLf & vbCrLf &
                                     "The change takes effect at the next restart.",
                                     "Boot Menu Policy", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Any answer other than Yes, including closing the box, leaves both the setting and the
        ' row untouched.
        If answer <> DialogResult.Yes Then Return

        Dim newPolicy = If(toLegacy,
                           SystemToolsService.BootMenuPolicy.Legacy,
                           SystemToolsService.BootMenuPolicy.Standard)

        ' Two failures are handled separately: an exception while making the change, and a process
        ' that ran but did not report success.
        Dim result As ProcessRunner.ProcessResult
        Try
            result = SystemToolsService.SetBootMenuPolicy(newPolicy)
        Catch ex As Exception
            MessageBox.Show(Me, "The boot menu setting couldn't be changed: " & ex.Message,
                            "Boot Menu Policy", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try

        If Not result.Succeeded Then
            ' Both output streams are joined so that a message written to either one is shown. If
            ' the joined text is empty after Trim, the exit code is shown instead, for example
            ' "bcdedit reported error 1."
            Dim reason = (result.StandardError & result.StandardOutput).Trim()
            MessageBox.Show(Me, "The boot menu setting couldn't be changed." & vbCrLf & vbCrLf &
                            If(reason.Length > 0, reason, "bcdedit reported error " & result.ExitCode & "."),
                            "Boot Menu Policy", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' On success the cache is set to the new policy directly, without asking bcdedit again,
        ' and the flag is set so CurrentBootMenuPolicy returns it. The title and description below
        ' then flip to offer the opposite switch.
        _bootMenuPolicy = newPolicy
        _bootMenuPolicyRead = True

        ' If the row reference isn't set, only the confirmation message below is shown.
        If _bootMenuRow IsNot Nothing Then
            _bootMenuRow.SetLabel(BootMenuTitle(), BootMenuDesc())
        End If

        ' Tells the user which menu will appear at the next restart.
        MessageBox.Show(Me, If(newPolicy = SystemToolsService.BootMenuPolicy.Legacy,
                               "The boot menu is now Legacy. It appears at the next restart.",
                               "The boot menu is back to Standard. It appears at the next restart."),
                        "Boot Menu Policy", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ' Windows 11 bypass

    Private Function Windows11BypassTitle() As String
        ' Unlike the boot menu, the bypass state is not cached. Every call reads it again, so the
        ' title and the description each make their own read.
        Return If(SystemToolsService.IsWindows11BypassEnabled(),
                  "Remove Windows® 11 Bypass",
                  "Windows® 11 Bypass")
    End Function

    Private Function Windows11BypassDesc() As String
        Return If(SystemToolsService.IsWindows11BypassEnabled(),
                  "Put the Windows 11 TPM, Secure Boot and processor checks back.",
                  "Let Windows 11 install on a PC that fails the TPM, Secure Boot or processor check.")
    End Function

    ''' <summary>
    ''' Reads the current bypass state, asks before changing it and
    ''' refreshes the row's label. Setting the bypass says in the
    ''' confirmation that an unsupported configuration may not be entitled
    ''' to updates.
    ''' </summary>
    Private Sub ToggleWindows11Bypass()
        ' The direction comes from the live state at click time, not from the row's label, so a
        ' stale label still toggles the right way.
        Dim enable = Not SystemToolsService.IsWindows11BypassEnabled()

        Dim describe As String
        If enable Then
            describe = "Windows 11 Setup normally stops on a PC without TPM 2.0, " &
                "Secure Boot or a supported processor." & vbCrLf & vbCrLf &
                "This sets the registry values that let Setup continue anyway, for " &
                "both an upgrade and a clean install." & vbCrLf & vbCrLf &
                "Microsoft treats the result as an unsupported configuration and " &
                "says such a PC may not be entitled to updates. Continue?"
        Else
            describe = "Remove the bypass and let Windows 11 Setup check for TPM 2.0, " &
                "Secure Boot and a supported processor again?" & vbCrLf & vbCrLf &
                "Windows already installed on this PC is unaffected."
        End If

        ' Both directions use the Warning icon and need an explicit Yes before anything is
        ' written.
        If MessageBox.Show(Me, describe, "Windows® 11 Bypass",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
            Return
        End If

        Try
            SystemToolsService.SetWindows11Bypass(enable)
        Catch ex As UnauthorizedAccessException
            MessageBox.Show(Me, "This change needs administrator rights, which this copy " &
                "doesn't have. Close and reopen BriroVel, and choose Yes " &
                "when it offers to restart with administrative privileges.",
                "Windows® 11 Bypass", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        Catch ex As Exception
            ' Any other failure shows the exception message. In both failure cases the method
            ' returns before the row label is touched.
            MessageBox.Show(Me, "The registry couldn't be updated: " & ex.Message,
                "Windows® 11 Bypass", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try

        ' The label is rebuilt by reading the state again after the change, so the row shows what
        ' is actually set now.
        If _bypassRow IsNot Nothing Then
            _bypassRow.SetLabel(Windows11BypassTitle(), Windows11BypassDesc())
        End If

        MessageBox.Show(Me,
            If(enable,
               "The bypass is on. Run Windows 11 Setup now — from a mounted ISO or " &
               "USB stick — and it will no longer stop at the requirements check.",
               "The bypass has been removed."),
            "Windows® 11 Bypass", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Offers to send in the archive Export System Log just made. The
    ''' upload page is opened in the browser, and the dialog names the zip
    ''' to drag onto that page.
    ''' </summary>
    Private Sub OfferToSendIn()
        ' Returns silently if no archive path has been recorded, or if the file at that path no
        ' longer exists.
        If String.IsNullOrWhiteSpace(_exportArchive) OrElse Not File.Exists(_exportArchive) Then
            Return
        End If

        ' The dialog shows only the file name, which is the name the user looks for when dragging
        ' the zip onto the page.
        Dim answer = MessageBox.Show(Me,
            "Send this to ValdeTia?" & vbCrLf & vbCrLf &
            Path.GetFileName(_exportArchive) & vbCrLf & vbCrLf &
            "This opens the ValdeTia upload page in your browser. " &
            "Drag the zip onto it, or use its Add Files button.",
            "Export System Log", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If answer = DialogResult.Yes Then
            Try
                ' Only the browser page is opened here. The zip itself is not uploaded, and the
                ' user adds it on the page.
                ProcessRunner.OpenUrl("https://upload.example/request/placeholder")
            Catch ex As Exception
                ' The address is repeated in the message so it can be typed by hand when the
                ' browser can't be opened.
                MessageBox.Show(Me,
                    "The upload page couldn't be opened: " & ex.Message & vbCrLf & vbCrLf &
                    "https://upload.example/request/placeholder",
                    "Export System Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the other modal tools: shown over this control's form and disposed by Using
    ''' when it closes.
    ''' </summary>
    Private Sub OpenFolderHealth()
        Using form As New FolderHealthForm()
            form.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Modal, so this method returns only after the hijack repair window closes.
    ''' </summary>
    Private Sub OpenBrowserHijackRepair()
        Using form As New BrowserHijackForm()
            form.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Modal, so this method returns only after DriverBackupForm closes.
    ''' </summary>
    Private Sub BackupDrivers()
        Using form As New DriverBackupForm()
            form.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The row's title, which states the opposite of the current state so
    ''' that clicking it makes sense: if the lock screen is on it offers to
    ''' disable it, and the other way round.
    ''' </summary>
    Private Function LockScreenTitle() As String
        ' Each call reads the lock screen state again. LockScreenTitle and LockScreenDesc make
        ' separate reads and stay in step only because both test the same call.
        Return If(SystemToolsService.IsLockScreenDisabled(),
                  "Enable Lock Screen",
                  "Disable Lock Screen")
    End Function

    Private Function LockScreenDesc() As String
        ' These strings are repeated word for word in ToggleLockScreen, so any change to the
        ' wording here has to be made there too.
        Return If(SystemToolsService.IsLockScreenDisabled(),
                  "Turn the Windows lock screen back on.",
                  "Skip the lock screen and go straight to the sign-in screen.")
    End Function

    ''' <summary>
    ''' Reads the current lock screen state, asks before changing it, and
    ''' then updates the row label.
    ''' </summary>
    Private Sub ToggleLockScreen()
        ' The direction is decided from the live state, so the row text does not have to be
        ' correct for the toggle to go the right way.
        Dim disable = Not SystemToolsService.IsLockScreenDisabled()

        Dim describe = If(disable,
                          "Turn OFF the Windows lock screen so the computer goes straight to the sign-in screen?",
                          "Turn the Windows lock screen back ON?")

        Dim answer = MessageBox.Show(Me, describe & vbCrLf & vbCrLf &
                           "You'll be asked to approve the change.",
                           "Lock Screen", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> DialogResult.Yes Then Return

        ' This call is not wrapped in Try, so any exception it raises leaves the method before the
        ' row label is updated.
        SystemToolsService.SetLockScreenDisabled(disable)

        ' Unlike the bypass row, the label is set from fixed text chosen by the requested
        ' direction, not by reading the state back.
        If _lockRow IsNot Nothing Then
            If disable Then
                _lockRow.SetLabel("Enable Lock Screen", "Turn the Windows lock screen back on.")
            Else
                _lockRow.SetLabel("Disable Lock Screen", "Skip the lock screen and go straight to the sign-in screen.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Downloads a tool through a progress dialog, then launches the saved file.
    ''' </summary>
    Private Sub DownloadAndRunTool(url As String, fileName As String, friendlyName As String)
        ' savedPath stays Nothing unless the dialog reports Success. A failed download and any
        ' other way of closing the dialog both end in the not-downloaded message.
        Dim savedPath As String = Nothing

        Using form As New DownloadProgressForm(url, fileName, friendlyName)
            form.ShowDialog(Me)
            ' SavedPath is read inside the Using block, while the form is still alive.
            If form.Success Then savedPath = form.SavedPath
        End Using

        If savedPath IsNot Nothing Then
            Try
                ' The tool is launched with an empty argument array. A launch failure is reported
                ' separately from a download failure.
                ProcessRunner.LaunchTool(savedPath, New String() {})
            Catch ex As Exception
                MessageBox.Show(Me,
                    friendlyName & " could not be started: " & ex.Message,
                    friendlyName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Else
            MessageBox.Show(Me,
                friendlyName & " could not be downloaded. Please make sure " &
                "this computer is online and try again.",
                friendlyName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' The Handles clause wires this to the designer button. BuildItems also calls it directly with
    ''' Nothing and EventArgs.Empty, which works because neither argument is read.
    ''' </summary>
    Private Sub ButtonRunSfc_Click(sender As Object, e As EventArgs) Handles ButtonRunSfc.Click
        Using form As New RepairToolForm(RepairToolForm.RepairKind.Sfc)
            form.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Uses the same RepairToolForm as the SFC handler, with the repair chosen by the RepairKind
    ''' value.
    ''' </summary>
    Private Sub ButtonRunDism_Click(sender As Object, e As EventArgs) Handles ButtonRunDism.Click
        Using form As New RepairToolForm(RepairToolForm.RepairKind.Dism)
            form.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Check Disk asks first because the repair may need a restart. Nothing runs on No or when the
    ''' box is closed.
    ''' </summary>
    Private Sub ButtonCheckDisk_Click(sender As Object, e As EventArgs) Handles ButtonCheckDisk.Click
        Dim answer = MessageBox.Show(Me,
            "Check Disk will scan the system drive for file system errors " &
            "and repair them. A restart may be required to finish the scan." & vbCrLf & vbCrLf &
            "Run Check Disk now?",
            "Check Disk", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer = DialogResult.Yes Then
            SystemToolsService.RunCheckDisk()
        End If
    End Sub

    ''' <summary>
    ''' The tool runs straight away with no confirmation, unlike Check Disk.
    ''' </summary>
    Private Sub ButtonMalwareTool_Click(sender As Object, e As EventArgs) Handles ButtonMalwareTool.Click
        SystemToolsService.RunMalwareRemovalTool()
    End Sub

    ''' <summary>
    ''' Hands off to SystemToolsService with no dialog of its own.
    ''' </summary>
    Private Sub ButtonDiskCleanup_Click(sender As Object, e As EventArgs) Handles ButtonDiskCleanup.Click
        SystemToolsService.RunDiskCleanup()
    End Sub

    ''' <summary>
    ''' Opens the storage settings through SystemToolsService.
    ''' </summary>
    Private Sub ButtonStorageSettings_Click(sender As Object, e As EventArgs) Handles ButtonStorageSettings.Click
        SystemToolsService.OpenStorageSettings()
    End Sub

    Private Sub ButtonCleanupHint_Click(sender As Object, e As EventArgs) Handles ButtonCleanupHint.Click
        ' Every hint button in this file passes False as the second argument in the same way.
        HintDialog.ShowDeviceCleanupHint(Me, False)
    End Sub

    Private Sub ButtonDefragTool_Click(sender As Object, e As EventArgs) Handles ButtonDefragTool.Click
        ' Modal, and disposed by Using when the defrag window closes.
        Using form As New DefragForm()
            form.ShowDialog(Me)
        End Using
    End Sub

    Private Sub ButtonDefragHint_Click(sender As Object, e As EventArgs) Handles ButtonDefragHint.Click
        ' Shown over this control, like the other hint dialogs.
        HintDialog.ShowDefragmentHint(Me, False)
    End Sub

    Private Sub ButtonDriveCleaner_Click(sender As Object, e As EventArgs) Handles ButtonDriveCleaner.Click
        ' Modal, so this method returns only after the drive cleaner window closes.
        Using form As New DriveCleanerForm()
            form.ShowDialog(Me)
        End Using
    End Sub

    Private Sub ButtonRefreshWinsat_Click(sender As Object, e As EventArgs) Handles ButtonRefreshWinsat.Click
        ' Runs the refresh directly, with no confirmation from this method.
        SystemToolsService.RefreshWinsat()
    End Sub

    Private Sub ButtonWindowsUpdate_Click(sender As Object, e As EventArgs) Handles ButtonWindowsUpdate.Click
        ' Opens Windows Update through SystemToolsService.
        SystemToolsService.OpenWindowsUpdate()
    End Sub

    Private Sub ButtonWindowsUpdateHint_Click(sender As Object, e As EventArgs) Handles ButtonWindowsUpdateHint.Click
        HintDialog.ShowWindowsUpdateHint(Me, False)
    End Sub

    Private Sub ButtonMicrosoftStore_Click(sender As Object, e As EventArgs) Handles ButtonMicrosoftStore.Click
        ' Opens the Store directly. The separate Store repair row goes through
        ' ButtonStoreRepair_Click instead.
        SystemToolsService.OpenMicrosoftStore()
    End Sub

    Private Sub ButtonStoreHint_Click(sender As Object, e As EventArgs) Handles ButtonStoreHint.Click
        HintDialog.ShowStoreHint(Me, False)
    End Sub

    Private Sub ButtonWinGetUpdates_Click(sender As Object, e As EventArgs) Handles ButtonWinGetUpdates.Click
        ' Modal, and disposed by Using when the WinGet window closes.
        Using form As New WinGetForm()
            form.ShowDialog(Me)
        End Using
    End Sub
End Class
