Imports System.IO
Imports System.Reflection
Imports Xunit
Imports BriroVel

''' <summary>The jobs of the Backup, Help &amp; Info and About sections, and the app updates.</summary>
Public Class BackupHelpJobTests

    ''' <summary>
    ''' Shared by all tests and helpers, and pointed at the same config file the app reads, so keys
    ''' written here reach the app on its next start.
    ''' </summary>
    Private Shared ReadOnly Config As New IniFile(AppPaths.ConfigFile)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test.
    ''' </summary>
    Public Sub New()
        ' The start-up recovery-key offer (C: is encrypted on the stand-in PC) waits for an answer; only its own test lets it show.
        Config.WriteValue("MAIN", "RECOVERYKEYASKED", "1")
    End Sub

#Region "Backup"

    <Fact>
    Public Sub BackupProfileCopiesVerifiesSkipsUnchangedAndStops()
        ' Each folder sits under its own random temp folder, so runs and the two folders never
        ' share a path.
        Dim source = NewFolder("Letters"), target = NewFolder("Backup")
        File.WriteAllText(Path.Combine(source, "a.txt"), "first")
        Directory.CreateDirectory(Path.Combine(source, "old"))
        File.WriteAllText(Path.Combine(source, "old", "b.txt"), "second")
        ' With no profiles left, the one made here becomes number 1, the number read back after
        ' the window closes.
        Config.DeleteSection("BackupProfiles")
        InSection("NavBackup",
            Sub(window As MainForm, view As BackupView)
                WithDialog(Of BackupProfileForm)(
                    Sub() view.ButtonManageBackupProfiles.PerformClick(),
                    Sub(profiles)
                        ' Taken in control order: the first box holds the profile name and the
                        ' second the destination.
                        Dim boxes = Stand.AllControls(profiles).OfType(Of TextBox)().ToList()
                        boxes(0).Text = "Letters"
                        boxes(1).Text = target
                        Dim folders = Stand.Find(Of CheckedListBox)(profiles)
                        ' The list's own entries are removed so the source folder is the only one
                        ' backed up.
                        folders.Items.Clear()
                        folders.Items.Add(source, True)
                        Stand.Find(Of CheckBox)(profiles, "Verify every copied file").Checked = True
                        WithDialog(Of BackupRunForm)(
                            Sub() Stand.Find(Of Button)(profiles, "Back Up Now").PerformClick(),
                            Sub(run)
                                ' The estimate is the size of the source: "first" (5 bytes) +
                                ' "second" (6) = 11 bytes.
                                Assert.True(Pump(Function() Summary(run).Contains("You'll need about 11 bytes of free space")))
                                Assert.Contains("Copy 1 folder from Letters to " & target, Summary(run))
                                ' The first run copies both files and verifies both.
                                Assert.Equal("Backup complete. 2 copied, 2 verified", RunBackup(run))
                                Assert.Equal("second", File.ReadAllText(Path.Combine(target, "Letters", "old", "b.txt")))
                                ' Nothing changed, so nothing is copied. Only copied files are
                                ' verified, hence 0 verified.
                                Assert.Equal("Backup complete. 0 copied, 2 unchanged, 0 verified", RunBackup(run))
                                File.WriteAllText(Path.Combine(source, "a.txt"), "changed")
                                ' Only a.txt changed: 1 copied and 1 verified, while b.txt stays
                                ' unchanged.
                                Assert.Equal("Backup complete. 1 copied, 1 unchanged, 1 verified", RunBackup(run))
                                ' 3,000 extra files keep the run going long enough for Stop to
                                ' land while it is still copying.
                                For i = 1 To 3000
                                    File.WriteAllText(Path.Combine(source, "old", i & ".txt"), "x")
                                Next
                                Stand.Find(Of Button)(run, "Start Backup").PerformClick()
                                run.ButtonStop.PerformClick()
                                Assert.True(Pump(Function() run.LabelStatus.Text.StartsWith("Backup stopped.")))
                            End Sub)
                    End Sub)
            End Sub)
        ' The profile is stored as Name1 under BackupProfiles, and its folders under a section of
        ' its own, BackupProfile1.
        Assert.Equal("Letters", Config.ReadValue("BackupProfiles", "Name1", ""))
        Assert.Equal(source, Config.ReadValue("BackupProfile1", "Folder1", ""))
        Config.DeleteSection("BackupProfiles")
        Config.DeleteSection("BackupProfile1")
    End Sub

    <Fact>
    Public Sub BackupRefusesAProfileWithNothingToDo()
        ' A profile with a name but no destination.
        Dim run As New BackupRunForm(New BackupProfile With {.Name = "Empty"})
        Dim seen As List(Of String) = Nothing
        ' Answering collects the text of each message shown while the click runs and answers each
        ' one with the function's reply, here OK.
        WithDialog(Of BackupRunForm)(Sub() run.ShowDialog(), Sub(f) seen = Stand.Answering(Sub() Stand.Find(Of Button)(f, "Start Backup").PerformClick(), Function(t) "OK"))
        Assert.Contains(seen, Function(t) t.Contains("This profile has no destination set."))
        Dim idle As New BackupProfile With {.Name = "None", .Destination = NewFolder("Out")}
        ' This one has a destination, but its only folder is left out, so the check now fails on
        ' the selection instead.
        idle.Folders.Add(New BackupFolder With {.Path = NewFolder("In"), .Included = False})
        run = New BackupRunForm(idle)
        WithDialog(Of BackupRunForm)(Sub() run.ShowDialog(), Sub(f) seen = Stand.Answering(Sub() Stand.Find(Of Button)(f, "Start Backup").PerformClick(), Function(t) "OK"))
        Assert.Contains(seen, Function(t) t.Contains("Nothing is selected to back up."))
    End Sub

    <Fact>
    Public Sub DriverBackupExportsWithDismAndOpensTheFolder()
        Dim target = NewFolder("Drivers")
        InSection("NavBackup",
            Sub(window As MainForm, view As BackupView)
                WithDialog(Of DriverBackupForm)(
                    Sub() view.ButtonBackupDrivers.PerformClick(),
                    Sub(form)
                        ' The default folder appears before it is replaced.
                        Assert.Equal(SystemToolsService.DefaultDriverBackupFolder, form.TextDestination.Text)
                        form.TextDestination.Text = target
                        form.ButtonStart.PerformClick()
                        ' The Open Folder button becomes enabled once the export has finished, so
                        ' the test waits up to 20 seconds on it.
                        Assert.True(Pump(Function() form.ButtonOpenFolder.Enabled, 20000))
                        Assert.Equal("3 drivers were saved to " & target, form.LabelStatus.Text)
                        ' Each driver is saved in a folder named after its .inf file.
                        Assert.True(File.Exists(Path.Combine(target, "netwtw08.inf_amd64", "netwtw08.inf")))
                        form.ButtonOpenFolder.PerformClick()
                        ' WaitForCall returns the recorded command that starts with the given
                        ' text, or Nothing if none comes.
                        Assert.NotNull(Stand.WaitForCall("explorer " & target))
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub RecoveryKeyIsSavedToATextFile()
        ' The file is deleted first so that File.Exists below can only see this run's save.
        Dim saved = Path.Combine(AppPaths.DesktopDirectory, RecoveryKeyService.SuggestedFileName)
        File.Delete(saved)
        InSection("NavBackup",
            Sub(window As MainForm, view As BackupView)
                ' The encryption status loads after the page opens; the button is clicked only
                ' once it reads On.
                Assert.True(Pump(Function() view.PillBitLocker.Text = "Encryption is On"))
                ' The wait lasts until the button is enabled again and the file exists. SaveOrOk
                ' accepts the save dialog and any message.
                Dim seen = ClickAndWait(view.ButtonSaveRecoveryKey, Function() view.ButtonSaveRecoveryKey.Enabled AndAlso File.Exists(saved), AddressOf SaveOrOk)
                Assert.Contains(seen, Function(t) t.Contains("Recovery key saved to " & saved))
            End Sub)
        ' The saved text holds the protector's identifier and its key, joined by " : ".
        Assert.Contains("{6CAD4A26-8D11-4ECE-9738-F7D93D9C1724} : 466895-217492-569250-069608-104434-135707-527241-083622", File.ReadAllText(saved))
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub ProductKeyIsSavedToATextFile()
        ' The app puts today's date into the file name in yyyy-MM-dd form.
        Dim saved = Path.Combine(AppPaths.DesktopDirectory, "Windows Product Key " & Date.Now.ToString("yyyy-MM-dd") & ".txt")
        File.Delete(saved)
        InSection("NavBackup",
            Sub(window As MainForm, view As BackupView)
                Dim seen = ClickAndWait(view.ButtonSaveProductKey, Function() view.ButtonSaveProductKey.Enabled AndAlso File.Exists(saved), AddressOf SaveOrOk)
                Assert.Contains(seen, Function(t) t.Contains("Saved to " & saved))
            End Sub)
        Assert.Contains("key", File.ReadAllText(saved))
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub SuspendEncryptionAsksThenSuspends()
        InSection("NavBackup",
            Sub(window As MainForm, view As BackupView)
                ' Yes confirms the question checked below.
                Dim seen = Stand.Answering(Sub() view.ButtonSuspendBitLocker.PerformClick(), Function(t) "Yes")
                Assert.Contains(seen, Function(t) t.Contains("Suspend BitLocker protection on drive C:?"))
                ' The suspend script is part of the hidden PowerShell command line that
                ' WaitForCall returns.
                Assert.Contains("Suspend-BitLocker -MountPoint 'C:' -RebootCount 0", Stand.WaitForCall("powershell -NoProfile -WindowStyle Hidden"))
                ' The PC's state file records the protection status: 0 once suspended, and back to
                ' 1 after resuming (508).
                Assert.True(Pump(Function() File.ReadAllText(Path.Combine(Stand.DataFolder, "pc.json")).Contains("""ProtectionStatus"": 0")))
                view.ButtonResumeBitLocker.PerformClick()
                Assert.NotNull(Stand.WaitForCall("manage-bde -protectors -enable C:"))
                Assert.True(Pump(Function() File.ReadAllText(Path.Combine(Stand.DataFolder, "pc.json")).Contains("""ProtectionStatus"": 1")))
            End Sub)
    End Sub

    <Fact>
    Public Sub StartupRecoveryKeyOfferPrintsOrIsDeclined()
        ' Removing the flag the constructor set lets the offer show on this start.
        Config.DeleteKey("MAIN", "RECOVERYKEYASKED")
        ' Printing fails, so the wait ends once a second message, the no-printer one, has been
        ' seen.
        Dim printed = AnswerOffer("Print It", Function(seen) seen.Count > 1)
        Assert.Contains(printed, Function(t) t.Contains("There is no printer set up on this PC."))
        ' After a failed print the flag stays unset, so the offer will come again.
        Assert.Equal("", Config.ReadValue("MAIN", "RECOVERYKEYASKED", ""))
        ' Declining writes the flag as 1. The wait ends as soon as it is written.
        AnswerOffer("No Thanks", Function(seen) Config.ReadValue("MAIN", "RECOVERYKEYASKED", "") = "1")
        Assert.Equal("1", Config.ReadValue("MAIN", "RECOVERYKEYASKED", ""))
    End Sub

#End Region

#Region "Help & Info"

    <Fact>
    Public Sub TrackerAutorunTurnsOnAndOff()
        ' The current user's Run key, where autorun entries live.
        Dim run = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                ' The button is put in the Off state first, whatever an earlier run left.
                If view.ButtonUptime.Text = "Turn Autorun Off" Then view.ButtonUptime.PerformClick()
                Assert.Equal("Turn Autorun On", view.ButtonUptime.Text)
                view.ButtonUptime.PerformClick()
                Assert.Equal("Turn Autorun Off", view.ButtonUptime.Text)
                ' The entry holds the quoted program path followed by /tray.
                Assert.Equal("""" & Path.Combine(AppContext.BaseDirectory, "ValdeTia Active.exe") & """ /tray", Microsoft.Win32.Registry.GetValue(run, "ValdeTia Active", Nothing))
                view.ButtonUptime.PerformClick()
                Assert.Equal("Turn Autorun On", view.ButtonUptime.Text)
                ' Turning autorun off removes the value entirely, so GetValue falls back to
                ' Nothing.
                Assert.Null(Microsoft.Win32.Registry.GetValue(run, "ValdeTia Active", Nothing))
            End Sub)
    End Sub

    <Fact>
    Public Sub ReleaseDownloadsAndWaitsForTheNextStart()
        ' Cleared first so the wait below can only be ended by this run's download.
        Config.DeleteKey("MAIN", "PENDINGUPDATE")
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                ' The install-time question gets its next-start button and every other message
                ' gets OK. The wait ends once PENDINGUPDATE holds a value.
                Dim seen = ClickAndWait(view.ButtonDownloadRelease, Function() Config.ReadValue("MAIN", "PENDINGUPDATE", "").Length > 0,
                                        Function(t) If(t.Contains("Next Opens"), "Install When IXRORIO Next Opens", "OK"))
                ' PENDINGUPDATE holds the path of the downloaded installer.
                Assert.True(File.Exists(Config.ReadValue("MAIN", "PENDINGUPDATE", "")))
                Assert.Contains(seen, Function(t) t.Contains("The update will install the next time BriroVel is opened."))
            End Sub)
        Config.DeleteKey("MAIN", "PENDINGUPDATE")
        SystemToolsService.RemoveReleaseDownloadFolder()
    End Sub

    <Fact>
    Public Sub BetaIsOfferedOnlyWhenNewerAndDownloads()
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                ' With no beta version published, the button keeps its plain text and stays
                ' disabled.
                Assert.True(Pump(Function() view.ButtonDownloadBeta.Text = "Download Beta"))
                Assert.False(view.ButtonDownloadBeta.Enabled)
            End Sub)
        ' The served beta build is 33, above the installed build 32 (see 780), so it counts as
        ' newer; the file stops being served when the Using ends.
        Using beta = Published("betaversion.txt", "33")
            InSection("NavHelpInfo",
                Sub(window As MainForm, view As HelpInfoView)
                    ServerWatcher.CheckNow() ' the watcher's next minute
                    Assert.True(Pump(Function() view.ButtonDownloadBeta.Enabled AndAlso view.ButtonDownloadBeta.Text = "Download Beta (New)"))
                    ' OK would run it and end the app (Application.Exit, which a test host can't take); Cancel removes the download.
                    Dim seen = ClickAndWait(view.ButtonDownloadBeta, Function() Not Directory.Exists(SystemToolsService.BetaDownloadFolder), Function(t) "Cancel")
                    Assert.Contains(seen, Function(t) t.Contains("The beta installer will now run and BriroVel will close."))
                    ' requests.log lists each request the server received; the installer fetch
                    ' must be among them.
                    Assert.Contains("GET /downloads.example/download/ixrorio/ixrorio23/beta/SetupIXRORIO.exe", File.ReadAllLines(Path.Combine(Stand.DataFolder, "requests.log")))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub DatabaseUpdatesByHandAndRefusesAFileWithoutItsVersion()
        ' The local database text is kept so it can be put back at the end.
        Dim local = File.ReadAllText(AppPaths.ServerDataFile)
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                ' The file is deleted so that its return shows the update wrote it.
                File.Delete(AppPaths.ServerDataFile)
                Dim seen = ClickAndWait(view.ButtonUpdateDatabase, Function() File.Exists(AppPaths.ServerDataFile) AndAlso view.ButtonUpdateDatabase.Text = "Update Database", Function(t) "OK")
                Assert.Contains(seen, Function(t) t.Contains("The software database was updated from the server."))
                Assert.Contains("VERSION23", File.ReadAllText(AppPaths.ServerDataFile))
                ' A page with no version marker is served in place of the database. The app
                ' refuses it and keeps the file it has (589).
                Using junk = Published("IXRORIOData.ini", "<html>not found</html>")
                    seen = ClickAndWait(view.ButtonUpdateDatabase, Function() view.ButtonUpdateDatabase.Text = "Update Database", Function(t) "OK")
                End Using
                Assert.Contains(seen, Function(t) t.Contains("The database could not be updated."))
                Assert.Contains("VERSION23", File.ReadAllText(AppPaths.ServerDataFile))
            End Sub)
        File.WriteAllText(AppPaths.ServerDataFile, local)
    End Sub

    <Fact>
    Public Sub DesktopIconsForThisAppAndSearch()
        ' The first link is for this app and the second for Search; both are checked after the
        ' window closes and then deleted.
        Dim links = {"Calsarex Computers", "Calsarex Search"}.Select(Function(n) Path.Combine(AppPaths.DesktopDirectory, n & ".lnk")).ToArray()
        ' The build gathers the suite's programs beside the main app, Calsarex Search among them.
        Dim search = Path.Combine(AppContext.BaseDirectory, "Calsarex Search.exe")
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                ' Yes answers the follow-up offer of the Search icon; the wait ends once that
                ' second shortcut exists.
                Dim seen = ClickAndWait(view.ButtonCreateIxrorioIcon, Function() File.Exists(links(1)), Function(t) If(t.Contains("Calsarex Search icon as well"), "Yes", "OK"))
                Assert.Contains(seen, Function(t) t.Contains("A ""Calsarex Computers"" shortcut was placed on the desktop."))
            End Sub)
        ' Each shortcut file names its target on a TargetPath= line.
        Assert.Contains("TargetPath=" & Application.ExecutablePath, File.ReadAllText(links(0)))
        Assert.Contains("TargetPath=" & search, File.ReadAllText(links(1)))
        For Each link In links
            File.Delete(link)
        Next
    End Sub

    <Fact>
    Public Sub WifiConnectHelpOpensTheListAndSettings()
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                WithDialog(Of WifiConnectHelpForm)(Sub() view.ButtonWifiConnectHelp.PerformClick(),
                    Sub(help)
                        ' AllText gathers the text of every control in the form.
                        Assert.Contains("Step 5:   Type in your Wi-Fi password.", Stand.AllText(help))
                        Stand.Find(Of Button)(help, "Open Wi-Fi List").PerformClick()
                        Assert.NotNull(Stand.WaitForCall("explorer ms-availablenetworks:"))
                        Stand.Find(Of Button)(help, "Wi-Fi Settings").PerformClick()
                        Assert.NotNull(Stand.WaitForCall("explorer ms-settings:network-wifi"))
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub WifiPasswordViewerListsTheSavedNetworks()
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                WithDialog(Of WifiPasswordForm)(Sub() view.ButtonWifiPasswordViewer.PerformClick(),
                    Sub(viewer)
                        Dim list = Stand.Find(Of ListView)(viewer)
                        Assert.True(Pump(Function() list.Items.Count > 0))
                        ' Single fails if the network is missing or listed twice.
                        Dim home = list.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Home Wi-Fi")
                        ' The second column holds the saved password.
                        Assert.Equal("correct horse battery", home.SubItems(1).Text)
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub PrinterDriverPagesOpenAfterAsking()
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                WithDialog(Of PrinterDriversForm)(Sub() view.ButtonPrinterDrivers.PerformClick(),
                    Sub(printers)
                        ' The first manufacturer button whose text starts with the given letters.
                        Dim hp = Stand.AllControls(printers).OfType(Of Button)().First(Function(b) b.Text.StartsWith("HP"))
                        Dim seen = Stand.Answering(Sub() hp.PerformClick(), Function(t) "Yes")
                        ' The question shows the driver page's address before the page is opened.
                        Assert.Contains(seen, Function(t) t.Contains("https://support.hp.com/us-en/drivers/printers"))
                        Assert.NotNull(Stand.WaitForCall("explorer https://support.hp.com/us-en/drivers/printers"))
                        ' In a WinForms button && shows as one literal ampersand, so the search
                        ' text doubles it.
                        Stand.Find(Of Button)(printers, "Printers && Scanners").PerformClick()
                        Assert.NotNull(Stand.WaitForCall("explorer ms-settings:printers"))
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub CloudflareDnsAppliesAndGoesBackToTheRouter()
        Dim pc = Path.Combine(Stand.DataFolder, "pc.json")
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                WithDialog(Of CloudflareDnsForm)(Sub() view.ButtonCloudflareDns.PerformClick(),
                    Sub(dns)
                        Dim modes = Stand.Find(Of ComboBox)(dns)
                        ' The second mode's addresses appear on the form at once, and after
                        ' applying they show up in the PC's state file.
                        modes.SelectedIndex = 1
                        Assert.Contains("1.1.1.2", Stand.AllText(dns))
                        ' The wait runs inside Answering so the confirmation is answered while the
                        ' form finishes.
                        Dim seen = Stand.Answering(Sub()
                                                       Stand.Find(Of Button)(dns, "Apply Cloudflare to this PC").PerformClick()
                                                       Pump(Function() Stand.AllText(dns).Contains("DNS is now set to"))
                                                   End Sub, Function(t) "Yes")
                        Assert.Contains("""1.1.1.2""", File.ReadAllText(pc))
                        Assert.Contains("""2606:4700:4700::1112""", File.ReadAllText(pc))
                        Stand.Answering(Sub()
                                            Stand.Find(Of Button)(dns, "Set to Router's Address").PerformClick()
                                            ' The wait ends once the form has stopped resetting
                                            ' and the state file no longer holds the address.
                                            Pump(Function() Not Stand.AllText(dns).Contains("Resetting…") AndAlso Not File.ReadAllText(pc).Contains("""1.1.1.2"""))
                                        End Sub, Function(t) "Yes")
                        Assert.DoesNotContain("""1.1.1.2""", File.ReadAllText(pc))
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub RebootToBiosOrRecoveryAsksFirst()
        InSection("NavHelpInfo",
            Sub(window As MainForm, view As HelpInfoView)
                ' The first question is answered No; the Yes that follows is what leads to the
                ' restart command.
                Stand.Answering(Sub() view.ButtonRebootFirmware.PerformClick(), Function(t) "No")
                Dim seen = Stand.Answering(Sub() view.ButtonRebootFirmware.PerformClick(), Function(t) "Yes")
                Assert.Contains(seen, Function(t) t.Contains("restart immediately into the BIOS/UEFI firmware settings"))
                Assert.Equal("shutdown -r /fw -t 0", Stand.WaitForCall("shutdown"))
                ' Cleared so the next WaitForCall finds the recovery restart, not the firmware one
                ' above.
                Stand.ClearCalls()
                Stand.Answering(Sub() view.ButtonRebootRecovery.PerformClick(), Function(t) "Yes")
                Assert.Equal("shutdown -r /o -t 0", Stand.WaitForCall("shutdown"))
            End Sub)
    End Sub

#End Region

#Region "About"

    <Fact>
    Public Sub AboutShowsThisInstallation()
        ' With INSTALLDATE removed, showing About records one, and today's date appears on the
        ' page.
        Config.DeleteKey("MAIN", "INSTALLDATE")
        InAbout(Sub(view)
                    Dim text = Stand.AllText(view)
                    Assert.Contains($"{AppInfo.VersionNumber} (Build: {AppInfo.BuildDate}) ({AppInfo.BuildNumber}) RTW", text)
                    Assert.Contains(Date.Today.ToShortDateString(), text)
                End Sub)
        ' A second visit must leave the recorded date as it is.
        Dim made = Config.ReadValue("MAIN", "INSTALLDATE", "")
        Assert.NotEqual("", made)
        InAbout(Sub(view) Assert.Equal(made, Config.ReadValue("MAIN", "INSTALLDATE", "")))
    End Sub

    <Fact>
    Public Sub ConfigButtonHidesAndShowsTheProductKeys()
        ' Starting with the key unset shows "Config Off". A click writes HIDEKEYS as 1 and shows
        ' "Config On", and a second click turns it back.
        Config.DeleteKey("MAIN", "HIDEKEYS")
        InAbout(Sub(view)
                    Assert.Equal("Config Off", view.ButtonConfigKeys.Text)
                    view.ButtonConfigKeys.PerformClick()
                    Assert.Equal("Config On", view.ButtonConfigKeys.Text)
                    Assert.Equal("1", Config.ReadValue("MAIN", "HIDEKEYS", ""))
                    view.ButtonConfigKeys.PerformClick()
                    Assert.Equal("Config Off", view.ButtonConfigKeys.Text)
                End Sub)
        Config.DeleteKey("MAIN", "HIDEKEYS")
    End Sub

    <Fact>
    Public Sub SettingsFilesOpenInNotepadOrAreNotCreatedYet()
        ' kept holds the server data file while it is deleted, and it is copied back after the
        ' window closes.
        Dim data = AppPaths.ServerDataFile, kept = data & ".kept"
        InAbout(Sub(view)
                    view.ButtonOpenConfig.PerformClick()
                    ' Notepad is started with the config file's path.
                    Assert.Equal("notepad " & AppPaths.ConfigFile, Stand.WaitForCall("notepad"))
                    ' The copy that the start fetches from the server is set aside once it is written.
                    Assert.True(Pump(Function() File.Exists(data)))
                    File.Copy(data, kept, True)
                    File.Delete(data)
                    Dim seen = Stand.Answering(Sub() view.ButtonOpenData.PerformClick(), Function(t) "OK")
                    Assert.Contains(seen, Function(t) t.Contains("IXRORIOData.ini has not been created on this PC yet."))
                End Sub)
        ' A fetch still running (the server watcher's, an earlier start's) may have written it again since.
        File.Copy(kept, data, True)
        ' The copy set aside is no longer needed once it has been restored.
        File.Delete(kept)
    End Sub

    <Fact>
    Public Sub ReleaseNotesOpen()
        InAbout(Sub(view)
                    view.ButtonReleaseNotes.PerformClick()
                    Assert.NotNull(Stand.WaitForCall("explorer https://www.vendor.example/download/ixrorio/releasenotes.htm"))
                End Sub)
    End Sub

    <Fact>
    Public Sub PreSetHandsThePcOverAndSaysWhatItDid()
        ' An old install date; Pre-Set replaces it with today (768).
        Config.WriteValue("MAIN", "INSTALLDATE", "01/01/2020")
        File.Delete(Path.Combine(Stand.DataFolder, "wlan-profiles.txt")) ' netsh's first run saves its three, two of them the shop's
        Try
            InAbout(Sub(view)
                        Dim preSet = Stand.Find(Of Button)(view, "Pre-Set")
                        ' The button's text goes back to Pre-Set when the job ends, and one
                        ' summary message is expected (Single).
                        Dim seen = ClickAndWait(preSet, Function() preSet.Text = "Pre-Set", Function(t) "OK")
                        Dim summary = seen.Single()
                        Assert.Contains("6 maintenance tasks marked run today.", summary)
                        Assert.Contains("2 shop network(s) forgotten.", summary)
                        Assert.Contains("BriroVel Active started.", summary)
                        Assert.Contains("IXRORIO OOBE will open the next time this app starts.", summary)
                    End Sub)
            ' Calls holds each command the app started, compared here as whole lines.
            Assert.Contains("netsh wlan delete profile name=ValdeTia Guest", Stand.Calls())
            Assert.Contains("SystemPropertiesProtection ", Stand.Calls())
            Assert.Equal(AppSettings.InstallDate.Value.Date, Date.Today)
        Finally
            Config.DeleteKey("MAIN", "OOBEPENDING") ' armed, the next start would open the setup wizard in place of the app
        End Try
    End Sub

    <Fact>
    Public Sub UpdateWindowComparesBuildsAndVerifiesTheDownload()
        ' The About page keeps its Check for Updates button hidden (BuildActions), so the window is opened as that button would.
        Using beta = Published("betaversion.txt", "33"), size = Published("ixrorio_beta_filesize.txt", "999")
            ' VB needs Call to use a method of a New expression as a statement.
            WithDialog(Of UpdateForm)(Sub() Call New UpdateForm().ShowDialog(),
                Sub(form)
                    ' The installed build is 32 and the served one 33, so the download is offered.
                    Assert.Equal("Installed build:  32  (08.21.2026.10.27a)", form.LabelCurrentVersion.Text)
                    Assert.True(Pump(Function() form.ButtonDownload.Enabled))
                    Assert.Equal("Latest build:  33", form.LabelServerVersion.Text)
                    form.ButtonDownload.PerformClick()
                    ' With the size file served as 999, the download is expected to end in
                    ' failure.
                    Assert.True(Pump(Function() form.LabelStatus.Text.StartsWith("Update failed:")))
                End Sub)
        End Using
        ' Even though the download failed, the installer was still requested.
        Assert.Contains("GET /downloads.example/download/ixrorio/beta/SetupIXRORIO.exe", File.ReadAllLines(Path.Combine(Stand.DataFolder, "requests.log")))
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>Starts the program, opens the section by its nav entry and hands its view to the check.</summary>
    Private Shared Sub InSection(Of TView As Control)(navName As String, check As Action(Of MainForm, TView))
        ' The remembered start page is cleared before each start.
        AppSettings.SetStartPage("")
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window)
                Dim nav = Stand.AllControls(window).OfType(Of NavLabel)().Single(Function(n) n.Name = navName)
                ' The nav entry is clicked through its own OnClick, found by reflection.
                nav.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(nav, {EventArgs.Empty})
                ' DoEvents lets the section's view be built and shown before it is searched for.
                Application.DoEvents()
                ' Calls made while starting are dropped, so the check sees only its own.
                Stand.ClearCalls()
                ' Single requires exactly one view of that type in the window.
                check(DirectCast(window, MainForm), Stand.AllControls(window).OfType(Of TView)().Single())
            End Sub)
    End Sub

    ''' <summary>Opens About as the user does, from Help › About.</summary>
    Private Shared Sub InAbout(check As Action(Of AboutView))
        AppSettings.SetStartPage("")
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window)
                DirectCast(window, MainForm).MenuAbout.PerformClick()
                Application.DoEvents()
                Stand.ClearCalls()
                check(Stand.AllControls(window).OfType(Of AboutView)().Single())
            End Sub)
    End Sub

    ''' <summary>Starts the program with C: encrypted and answers its recovery-key offer with the card named, and OK to what follows.</summary>
    Private Shared Function AnswerOffer(choice As String, answered As Func(Of List(Of String), Boolean)) As List(Of String)
        Dim seen As New List(Of String)
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window) Stand.Answering(Sub() Pump(Function() answered(seen), 20000), Function(t) If(t.Contains("This Drive Is Encrypted"), choice, "OK"), seen))
        Return seen
    End Function

    ''' <summary>
    ''' Start Backup stays disabled while a run is going, so its re-enabling marks the end of the
    ''' run, and the status then holds the result.
    ''' </summary>
    Private Shared Function RunBackup(run As BackupRunForm) As String
        Dim start = Stand.Find(Of Button)(run, "Start Backup")
        start.PerformClick()
        Assert.True(Pump(Function() start.Enabled))
        Return run.LabelStatus.Text
    End Function

    Private Shared Function Summary(run As BackupRunForm) As String
        ' The summary text is read from a private field of the form by reflection.
        Return CStr(GetType(BackupRunForm).GetField("_summaryBody", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(run))
    End Function

    ''' <summary>Saves a save dialog where it suggests; OK to a message.</summary>
    Private Shared Function SaveOrOk(text As String) As String
        ' A dialog whose text starts with Save is answered Save; anything else gets OK.
        Return If(text.StartsWith("Save"), "Save", "OK")
    End Function

    Private Shared Function NewFolder(name As String) As String
        ' The first 8 hex digits of a new GUID give each call a parent folder of its own in the
        ' temp folder.
        Dim folder = Path.Combine(Path.GetTempPath(), "i15-" & Guid.NewGuid().ToString("N").Substring(0, 8), name)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Function ClickAndWait(button As Button, condition As Func(Of Boolean), answer As Func(Of String, String)) As List(Of String)
        ' The click and the wait both run inside Answering, so messages raised during the wait are
        ' answered too. The wait's result is not returned; callers check what they need
        ' afterwards.
        Return Stand.Answering(Sub()
                                   button.PerformClick()
                                   Pump(condition, 20000)
                               End Sub, answer)
    End Function

    ''' <summary>A file the server stand-in serves instead of its own, for as long as it is held.</summary>
    Private Shared Function Published(name As String, content As String) As IDisposable
        ' Files placed under www in the data folder are what the server gives out for that name.
        Dim path = IO.Path.Combine(Stand.DataFolder, "www", name)
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllText(path, content)
        ' Disposing deletes the file, so the override lasts exactly as long as the Using block.
        Return New Undo(Sub() File.Delete(path))
    End Function

#End Region

End Class
