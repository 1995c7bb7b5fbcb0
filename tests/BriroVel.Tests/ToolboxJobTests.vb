Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Xunit
Imports BriroVel

''' <summary>The MelmeRio toolbox jobs (System Upkeep › Calsarex Tools), each from its row's click.</summary>
Public Class ToolboxJobTests

    ''' <summary>
    ''' xUnit makes a new instance per test, so the flag is written again before each test.
    ''' </summary>
    Public Sub New()
        ' The recovery-key offer (a job of its own) was answered on this PC already.
        Call New BriroVel.IniFile(BriroVel.AppPaths.ConfigFile).WriteValue("MAIN", "RECOVERYKEYASKED", "1")
    End Sub

    ''' <summary>
    ''' Shared by all tests; InToolbox writes the recovery-key flag through it again before every
    ''' start.
    ''' </summary>
    Private Shared ReadOnly Config As New IniFile(AppPaths.ConfigFile)

    <Fact>
    Public Sub LaunchersOpenTheirToolOrSettingsPage()
        InToolbox(Sub(view)
                      ' Each pair is a row title and the command line that clicking that row is
                      ' expected to record.
                      For Each pair In {({"Component Services", "comexp"}), ({"Event Viewer", "eventvwr"}),
                                        ({"MSConfig", "msconfig"}), ({"Windows Settings", "explorer ms-settings:"}),
                                        ({"Control Panel", "control"}), ({"Network and Sharing Center", "control /name Microsoft.NetworkAndSharingCenter"}),
                                        ({"Reset This PC", "explorer ms-settings:recovery"}), ({"Printers and Scanners", "explorer ms-settings:printers"}),
                                        ({"Devices and Printers", "control printers"}), ({"Print Server Properties", "printui /s /t2"}),
                                        ({"Default Apps", "explorer ms-settings:defaultapps"})}
                          ' Clearing before each tap means WaitForCall can match only this row's
                          ' command, not one left by an earlier row.
                          Stand.ClearCalls()
                          Tap(view, pair(0))
                          ' The recorded call is trimmed, so trailing spaces do not fail the
                          ' match; a Nothing from WaitForCall stays Nothing through ?. and fails
                          ' the Equal.
                          Assert.Equal(pair(1), Stand.WaitForCall(pair(1))?.Trim())
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub DismRepairsTheComponentStoreInItsWindow()
        ' The tap opens a RepairToolForm, which WithDialog hands to the check.
        InToolbox(Sub(view) WithDialog(Of RepairToolForm)(Sub() Tap(view, "DISM"),
            Sub(form)
                form.ButtonRun.PerformClick()
                ' Run disables its button while the job works, so its coming back enabled marks
                ' the end; Pump's result must be true.
                Assert.True(Pump(Function() form.ButtonRun.Enabled))
                Assert.Equal("DISM completed successfully.", form.LabelStatus.Text)
                Assert.Equal(100, form.ProgressBarRun.Value)
                Assert.NotNull(Stand.WaitForCall("Dism /online /cleanup-image /restorehealth"))
                form.ButtonShowLog.PerformClick()
                Dim log = Application.OpenForms.OfType(Of RepairLogForm)().Single()
                ' The log draws the finished bar as 25 '=' characters followed by 100.0%, and a
                ' middle step such as 90.0% must not be left in it.
                Assert.Contains("[" & New String("="c, 25) & "100.0%", Stand.AllText(log))
                Assert.DoesNotContain("90.0%", Stand.AllText(log))
            End Sub))
    End Sub

    <Fact>
    Public Sub SfcRepairsDamagedFilesThenFindsNone()
        ' One damaged path in this file makes the first run report a repair; the second run on the
        ' same form must then report none.
        File.WriteAllText(Path.Combine(Stand.DataFolder, "damaged-files.txt"), "C:\Windows\System32\drivers\tcpip.sys")
        InToolbox(Sub(view) WithDialog(Of RepairToolForm)(Sub() Tap(view, "System File Checker"),
            Sub(form)
                form.ButtonRun.PerformClick()
                Assert.True(Pump(Function() form.ButtonRun.Enabled))
                Assert.Equal("Corrupt files were found and repaired.", form.LabelStatus.Text)
                form.ButtonRun.PerformClick()
                Assert.True(Pump(Function() form.ButtonRun.Enabled))
                Assert.Equal("No integrity violations found — your system files are healthy.", form.LabelStatus.Text)
            End Sub))
    End Sub

    <Fact>
    Public Sub RepairRestartReopensItOnceAfterwards()
        InToolbox(Sub(view) WithDialog(Of RepairToolForm)(Sub() Tap(view, "System File Checker"),
            Sub(form)
                ' Answering replies Yes to every message box the restart button raises and returns
                ' the texts shown.
                Dim seen = Stand.Answering(Sub() form.ButtonRestart.PerformClick(), Function(text) "Yes")
                Assert.Contains(seen, Function(t) t.Contains("BriroVel will open by itself"))
                ' The restart is checked through its recorded command line, with no real reboot.
                Assert.NotNull(Stand.WaitForCall("shutdown -r -t 0"))
            End Sub))
        ' The RunOnce value holds the quoted executable path, so Windows starts the app once after
        ' the restart.
        Assert.Equal("""" & Application.ExecutablePath & """", Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\RunOnce", "Calsarex Computers Support", Nothing))
        ' The next start reopens the tool once, then the flag and the RunOnce value are gone.
        Dim reopened As String = Nothing, started = Date.Now
        ' The timer ticks every 100 ms on the UI thread while Main's message loop runs, and closes
        ' windows so that Main can return.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each shown In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                                           If TypeOf shown Is RepairToolForm Then reopened = shown.Text : shown.Close()
                                           ' The main window closes once the tool has been seen,
                                           ' or after 15 seconds, so a start that never reopens
                                           ' the tool ends and fails the assertion below instead
                                           ' of hanging.
                                           If TypeOf shown Is MainForm AndAlso (reopened IsNot Nothing OrElse Date.Now > started.AddSeconds(15)) Then shown.Close()
                                       Next
                                   End Sub
            timer.Start()
            ' Main blocks until its main form closes; the timer is disposed afterwards.
            Program.Main({})
        End Using
        Assert.Equal("IXRORIO | SFC", reopened)
        ' After the reopen, the pending flag must be cleared and the RunOnce value gone, so a
        ' later start does not show the tool again.
        Assert.False(AppSettings.SfcRebootPending)
        Assert.Null(Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\RunOnce", "Calsarex Computers Support", Nothing))
    End Sub

    <Fact>
    Public Sub RepairSuspendsBitLockerForOneRestart()
        InToolbox(Sub(view) WithDialog(Of RepairToolForm)(Sub() Tap(view, "DISM"),
            Sub(form)
                ' The suspend is confirmed with Yes; the recorded PowerShell call must limit the
                ' suspension to one restart on C:.
                Stand.Answering(Sub() form.ButtonSuspendBitLocker.PerformClick(), Function(text) "Yes")
                ' WaitForCall returns the whole recorded line, so Contains checks its arguments.
                Assert.Contains("Suspend-BitLocker -MountPoint 'C:' -RebootCount 1", Stand.WaitForCall("powershell"))
            End Sub))
    End Sub

    <Fact>
    Public Sub CheckDiskRunsOnTheSystemDriveWhenConfirmed()
        InToolbox(Sub(view)
                      ' Check Disk asks before it runs; Yes must lead to chkdsk with /f on C: in a
                      ' window kept open by cmd /k.
                      Dim seen = TapAnswering(view, "Check Disk", Function(text) "Yes")
                      Assert.Contains(seen, Function(t) t.Contains("Run Check Disk now?"))
                      Assert.NotNull(Stand.WaitForCall("cmd /k chkdsk C: /f"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub WinReGuideCopiesEachStepsCommand()
        InToolbox(Sub(view) WithDialog(Of WinReForm)(Sub() Tap(view, "WinRE Repair"),
            Sub(form)
                For Each pair In {({"Disable WinRE Command", "reagentc /disable"}), ({"Delete Partition Command", "delete partition override"}),
                                  ({"Create Partition Command | GPT", "create partition primary id=de94bba4-06d1-4d40-a16a-bfd50179d6ac"}),
                                  ({"Create Partition Command | MBR", "create partition primary id=27"}), ({"Attributes Command", "gpt attributes =0x8000000000000001"}),
                                  ({"Format Command | GPT", "format quick fs=ntfs label=""Windows RE Tools"""}), ({"Set ID Command | MBR", "set id=27"}),
                                  ({"Re-Enable WinRE Command", "reagentc /enable"}), ({"Confirm WinRE Command", "reagentc /info"})}
                    Stand.Find(Of Button)(form, pair(0)).PerformClick()
                    Assert.Equal("Copied:  " & pair(1), form.LabelCommand.Text)
                    Assert.Equal(pair(1), Clipboard.GetText())
                Next
                form.ButtonDiskManagement.PerformClick()
                Assert.NotNull(Stand.WaitForCall("diskmgmt"))
            End Sub))
    End Sub

    <Fact>
    Public Sub StoreRepairSaysHowItWent()
        InToolbox(Sub(view)
                      ' The until condition keeps TapAnswering waiting, answering boxes with OK,
                      ' until the success text has appeared.
                      Dim seen = TapAnswering(view, "Repair Microsoft Store", Function(text) "OK", Function(shown) shown.Any(Function(t) t.Contains("Microsoft Store repaired successfully.")))
                      Assert.Contains(seen, Function(t) t.Contains("Microsoft Store repaired successfully."))
                  End Sub)
    End Sub

    <Fact>
    Public Sub IconCacheIsClearedAndExplorerRestarted()
        Dim local = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        ' Two cache files are seeded, matching the "2 cache files removed." count expected below.
        Dim caches = {Path.Combine(local, "IconCache.db"), Path.Combine(local, "Microsoft", "Windows", "Explorer", "iconcache_32.db")}
        For Each cache In caches
            Directory.CreateDirectory(Path.GetDirectoryName(cache))
            ' Empty content is enough; the files exist only to be removed.
            File.WriteAllText(cache, "")
        Next
        InToolbox(Sub(view)
                      ' Only the confirmation question gets Yes; every other box gets OK.
                      Dim seen = TapAnswering(view, "Rebuild Icon Cache", Function(text) If(text.Contains("Rebuild the icon cache?"), "Yes", "OK"), Function(shown) shown.Any(Function(t) t.Contains("2 cache files removed.")))
                      Assert.Contains(seen, Function(t) t.Contains("2 cache files removed."))
                      ' A "did not restart" box would mean Explorer was stopped but not started
                      ' again.
                      Assert.DoesNotContain(seen, Function(t) t.Contains("did not restart"))
                      ' Explorer must be killed and then started again for the cleared cache to be
                      ' rebuilt.
                      Assert.NotNull(Stand.WaitForCall("taskkill /f /im explorer.exe"))
                      Assert.NotNull(Stand.WaitForCall("explorer"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub MalwareRemovalToolStarts()
        InToolbox(Sub(view)
                      Tap(view, "MSRT")
                      Assert.NotNull(Stand.WaitForCall("MRT"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub PasswordIsGeneratedAndCopied()
        InPasswords(Sub(form)
                        ' Random mode at length 20: two generations must differ and both must
                        ' match the slider's length.
                        form.RadioRandom.Checked = True
                        form.TrackLength.Value = 20
                        form.ButtonGenerate.PerformClick()
                        Dim first = form.TextPassword.Text
                        form.ButtonGenerate.PerformClick()
                        Assert.Equal(20, form.TextPassword.Text.Length)
                        Assert.NotEqual(first, form.TextPassword.Text)
                        form.ButtonCopy.PerformClick()
                        Assert.Equal(form.TextPassword.Text, Clipboard.GetText())
                        ' The copy button's caption changes to "Copied" once the text is on the
                        ' clipboard.
                        Assert.Equal("Copied", form.ButtonCopy.Text)
                    End Sub)
    End Sub

    <Fact>
    Public Sub CrackTimesFollowLengthAndCharacterKinds()
        InPasswords(Sub(form)
                        ' Setting the text alone updates the verdict, times and caution, without
                        ' any button.
                        form.TextPassword.Text = "letmein"
                        Assert.Equal("Weak", form.LabelVerdict.Text)
                        ' The three time cells come from the form's private field, in the order it
                        ' holds them.
                        Assert.Equal({"46 days", "Instantly", "Instantly"}, TimeCells(form))
                        Assert.Equal("Shorter than 8 characters: too short for any account.", form.LabelCaution.Text)
                        form.TextPassword.Text = "Letmein42!"
                        Assert.Equal("Strong", form.LabelVerdict.Text)
                        Assert.Equal({"Millions of years", "9 years", "3 days"}, TimeCells(form))
                        ' A password that raises no caution hides the caution label instead of
                        ' leaving it empty.
                        Assert.False(form.LabelCaution.Visible)
                        form.TextPassword.Text = "20240517"
                        ' A digits-only password gets its own caution, separate from the length
                        ' rule.
                        Assert.Equal("Digits only: fine as a device PIN, far too easy to guess for an online account.", form.LabelCaution.Text)
                    End Sub)
    End Sub

    <Fact>
    Public Sub BreachCheckSendsOnlyTheHashPrefix()
        ' requests.log holds one line per outgoing request; its last line is the latest one.
        Dim requests = Path.Combine(Stand.DataFolder, "requests.log")
        InPasswords(Sub(form)
                        ' check types a password, clicks the breach button, waits for the button
                        ' to be enabled again and returns the result text.
                        Dim check = Function(password As String)
                                        form.TextPassword.Text = password
                                        form.ButtonBreachCheck.PerformClick()
                                        Pump(Function() form.ButtonBreachCheck.Enabled)
                                        Return form.LabelBreachResult.Text
                                    End Function
                        Assert.Equal("Found in 1,000,000 known breaches — do not use this password.", check("letmein"))
                        ' The request path carries only a five-character prefix, never the
                        ' password itself.
                        Assert.Equal("GET /api.pwnedpasswords.com/range/B7A87", File.ReadAllLines(requests).Last())
                        Assert.Equal("Not found in any known breach.", check("Vq7!rPz2#Lm9wX"))
                        ' A reply that comes after the password changed is not shown against the new one.
                        form.TextPassword.Text = "letmein"
                        form.ButtonBreachCheck.PerformClick()
                        ' The text changes after the click and before the reply arrives.
                        form.TextPassword.Text = "Vq7!rPz2#Lm9wX"
                        Pump(Function() form.ButtonBreachCheck.Enabled)
                        ' The late reply leaves the result empty instead of labelling the new
                        ' password.
                        Assert.Equal("", form.LabelBreachResult.Text)
                        Dim asked = File.ReadAllLines(requests).Length
                        ' An empty password gives an empty result and sends no request, so the
                        ' line count stays the same.
                        Assert.Equal("", check(""))
                        Assert.Equal(asked, File.ReadAllLines(requests).Length)
                    End Sub)
    End Sub

    <Fact>
    Public Sub LockScreenTurnsOffAndBackOn()
        ' The parent key is ensured and Personalization removed, so the policy starts unset; False
        ' keeps the delete from throwing when the key is absent.
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows").Dispose()
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Policies\Microsoft\Windows\Personalization", False)
        Dim policy = Function() Fresh("HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\Personalization", "NoLockScreen")
        InToolbox(Sub(view)
                      ' The until condition ignores the texts and waits for the registry value
                      ' itself; VB's relaxed delegate conversion lets a parameterless lambda stand
                      ' in for it.
                      Dim seen = TapAnswering(view, "Disable Lock Screen", Function(text) "Yes", Function() Equals(policy(), 1))
                      ' The change is made with elevation, so the user is told an approval prompt
                      ' will come.
                      Assert.Contains(seen, Function(t) t.Contains("You'll be asked to approve the change."))
                      Assert.Equal(1, policy())
                      TapAnswering(view, "Enable Lock Screen", Function(text) "Yes", Function() Equals(policy(), 0))
                      Assert.Equal(0, policy())
                      ' After enabling, the row again offers Disable, so the row's title follows
                      ' the current state.
                      Assert.Contains(Stand.AllControls(view), Function(c) c.Text = "Disable Lock Screen")
                  End Sub)
    End Sub

    <Fact>
    Public Sub SharingStatusShowsTheServerAndClientSettings()
        InSmb(Sub(form)
                  ' The status text is matched exactly, spacing included, for both the server and
                  ' the client setting.
                  Assert.Contains("EnableSMB1Protocol       : False", form.TextStatus.Text)
                  Assert.Contains("EnableInsecureGuestLogons : False", form.TextStatus.Text)
              End Sub)
    End Sub

    <Fact>
    Public Sub GuestLogonsAreAllowedThenBlocked()
        InSmb(Sub(form)
                  ' Each button is confirmed with Yes, and the wait lasts until the status shows
                  ' the new value.
                  For Each pair In {({"Allow Insecure Guest Logons", "True"}), ({"Block Insecure Guest Logons", "False"})}
                      Stand.Answering(Sub()
                                          Stand.Find(Of Button)(form, pair(0)).PerformClick()
                                          Pump(Function() form.TextStatus.Text.Contains("EnableInsecureGuestLogons : " & pair(1)))
                                      End Sub, Function(text) "Yes")
                      Assert.Contains("EnableInsecureGuestLogons : " & pair(1), form.TextStatus.Text)
                  Next
              End Sub)
    End Sub

    <Fact>
    Public Sub PrinterDriverPolicyIsRelaxedThenEnforced()
        InSmb(Sub(form)
                  ' With PointAndPrint deleted, the unset value is shown with its default reading.
                  Assert.Contains("RestrictDriverInstallationToAdministrators : (not set: administrators only)", form.TextStatus.Text)
                  For Each pair In {({"Relax Printer Driver Install Policy", "0"}), ({"Enforce Printer Driver Install Policy", "1"})}
                      Stand.Answering(Sub()
                                          Stand.Find(Of Button)(form, pair(0)).PerformClick()
                                          ' The wait needs both the registry value written and the
                                          ' refreshed status ending with it.
                                          Pump(Function() Fresh("HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows NT\Printers\PointAndPrint", "RestrictDriverInstallationToAdministrators") IsNot Nothing AndAlso
                                                          form.TextStatus.Text.EndsWith("Administrators : " & pair(1)))
                                      End Sub, Function(text) "Yes")
                      Assert.EndsWith("Administrators : " & pair(1), form.TextStatus.Text)
                  Next
              End Sub)
    End Sub

    <Fact>
    Public Sub Windows11BypassIsSetThenRemoved()
        ' Returns Nothing while the value is absent.
        Dim upgrade = Function() Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\Setup\MoSetup", "AllowUpgradesWithUnsupportedTPMOrCPU", Nothing)
        ' Starts with the value removed; False tolerates it already being missing.
        Registry.LocalMachine.CreateSubKey("SYSTEM\Setup\MoSetup").DeleteValue("AllowUpgradesWithUnsupportedTPMOrCPU", False)
        InToolbox(Sub(view)
                      Dim seen = TapAnswering(view, "Windows® 11 Bypass", Function(text) If(text.Contains("Continue?"), "Yes", "OK"))
                      Assert.Contains(seen, Function(t) t.Contains("The bypass is on."))
                      Assert.Equal(1, upgrade())
                      ' Turning the bypass on also writes the TPM check bypass under LabConfig.
                      Assert.Equal(1, Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\Setup\LabConfig", "BypassTPMCheck", Nothing))
                      seen = TapAnswering(view, "Remove Windows® 11 Bypass", Function(text) If(text.Contains("?"), "Yes", "OK"))
                      Assert.Contains(seen, Function(t) t.Contains("The bypass has been removed."))
                      ' Removal must delete the MoSetup value, not merely set it to 0.
                      Assert.Null(upgrade())
                  End Sub)
    End Sub

    <Fact>
    Public Sub BootMenuSwitchesToLegacyAndBack()
        ' Deleting the saved boot state lets the switch back be seen as a fresh write to that
        ' file.
        File.Delete(Path.Combine(Stand.DataFolder, "bcd-current.txt"))
        InToolbox(Sub(view)
                      Dim seen = TapAnswering(view, "Legacy Boot Menu", Function(text) If(text.Contains("?"), "Yes", "OK"))
                      Assert.Contains(seen, Function(t) t.Contains("The boot menu is now Legacy."))
                      ' Calls() lists whole command lines, so the exact bcdedit line must appear.
                      Assert.Contains("bcdedit /set {current} bootmenupolicy Legacy", Stand.Calls())
                      seen = TapAnswering(view, "Standard Boot Menu", Function(text) If(text.Contains("?"), "Yes", "OK"))
                      Assert.Contains(seen, Function(t) t.Contains("The boot menu is back to Standard."))
                  End Sub)
        ' After the switch back, the saved state file must hold the Standard policy line.
        Assert.Contains("bootmenupolicy Standard", File.ReadAllLines(Path.Combine(Stand.DataFolder, "bcd-current.txt")))
    End Sub

    <Fact>
    Public Sub TroubleshooterOpensInGetHelp()
        InToolbox(Sub(view)
                      Tap(view, "Fix printer problems")
                      Assert.NotNull(Stand.WaitForCall("explorer ms-contact-support://settings/SettingsPageTroubleshootPrinter"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub WindowsUpdateResetRunsItsBatchAndClearsTheCache()
        ' The job works on SoftwareDistribution under the current directory; its Download
        ' subfolder is created here so there is a cache to move.
        Dim cache = Path.Combine(Environment.CurrentDirectory, "SoftwareDistribution", "Download")
        Directory.CreateDirectory(cache)
        InToolbox(Sub(view)
                      Dim seen = TapAnswering(view, "Repair Windows Update", Function(text) If(text.Contains("Continue?"), "Yes", "OK"), Function(shown) shown.Any(Function(t) t.Contains("Windows Update has been reset.")))
                      Assert.Contains(seen, Function(t) t.Contains("Windows Update has been reset."))
                  End Sub)
        ' The four services are stopped in order and then started in the same order; other calls
        ' are filtered out, and the sequence must match exactly.
        Assert.Equal({"net stop wuauserv /y", "net stop bits /y", "net stop cryptsvc /y", "net stop msiserver /y", "net start wuauserv", "net start bits", "net start cryptsvc", "net start msiserver"},
                     Stand.Calls().Where(Function(c) c.StartsWith("net ")))
        Assert.False(Directory.Exists(Path.GetDirectoryName(cache)))
        ' The folder is renamed with the .ixrorio.old suffix rather than deleted, so the test
        ' removes that folder itself.
        Assert.True(Directory.Exists(Path.GetDirectoryName(cache) & ".ixrorio.old"))
        Directory.Delete(Path.GetDirectoryName(cache) & ".ixrorio.old", True)
    End Sub

    <Fact>
    Public Sub ToolsAreDownloadedFromTheirSite()
        ' DownloadRoot gives the folder the tools are saved into.
        Dim folder = AppPaths.DownloadRoot("Calsarex Downloads")
        InToolbox(Sub(view)
                      For Each pair In {({"Autoruns", "autoruns.exe", "/live.sysinternals.com/autoruns.exe"}), ({"Process Explorer", "procexp.exe", "/live.sysinternals.com/procexp.exe"}),
                                        ({"Show | Hide Updates", "wushowhide.diagcab", "/files.example/s/wushowhide.diagcab?raw=1"})}
                          ' Removing the file first means the length check below can pass only on
                          ' a new download.
                          File.Delete(Path.Combine(folder, pair(1)))
                          ' The progress window is left to close itself when the download is done.
                          Dim seen = TapAnswering(view, pair(0), Function(text) If(text.StartsWith("IXRORIO | Downloading") AndAlso
                              Pump(Function() Not Application.OpenForms.OfType(Of DownloadProgressForm)().Any(Function(f) f.Visible)), "", "OK"))
                          ' Any download failure box fails the test, even though it was answered
                          ' OK.
                          Assert.DoesNotContain(seen, Function(t) t.Contains("could not be downloaded"))
                          Assert.True(New FileInfo(Path.Combine(folder, pair(1))).Length > 0)
                          ' The last request line names each tool's source path.
                          Assert.Equal("GET " & pair(2), File.ReadAllLines(Path.Combine(Stand.DataFolder, "requests.log")).Last())
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub BrowserHijackPoliciesAreCleared()
        ' One user and one machine policy are seeded, so the form must report two settings.
        Using key = Registry.CurrentUser.CreateSubKey("SOFTWARE\Policies\Google\Chrome") : key.SetValue("HomepageLocation", "http://hijack.example/") : End Using
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Edge\ExtensionInstallForcelist") : key.SetValue("1", "abc;http://hijack.example/crx") : End Using
        InToolbox(Sub(view) WithDialog(Of BrowserHijackForm)(Sub() Tap(view, "Browser Hijack Repair"),
            Sub(form)
                Assert.Contains("2 settings found.", Stand.AllText(form))
                ' Yes answers the confirmation question; OK answers the result box.
                Dim seen = Stand.Answering(Sub() Stand.Find(Of Button)(form, "Clear selected").PerformClick(), Function(text) If(text.Contains("?"), "Yes", "OK"))
                Assert.Contains(seen, Function(t) t.Contains("2 settings cleared."))
            End Sub))
        ' Fresh drops cached keys, so the values the form deleted read as gone.
        Assert.Null(Fresh("HKEY_CURRENT_USER\SOFTWARE\Policies\Google\Chrome", "HomepageLocation"))
        Assert.Null(Fresh("HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Edge\ExtensionInstallForcelist", "1"))
    End Sub

    <Fact>
    Public Sub FolderLocationsSaysSoWhenItsCheckFails()
        ' The check asks shell32, which Mono lacks: it fails, and the page must not read all clear.
        InToolbox(Sub(view) WithDialog(Of FolderHealthForm)(Sub() Tap(view, "Folder Locations"),
            Sub(form)
                Assert.Contains("The folders could not be checked: ", Stand.AllText(form))
                ' A failed check must not fall back to the all-clear text.
                Assert.DoesNotContain("Every folder is where Windows puts it", Stand.AllText(form))
                ' The button row fits inside the window.
                Assert.All(form.Controls.OfType(Of Button)(), Sub(b) Assert.InRange(b.Bottom, 0, form.ClientSize.Height))
            End Sub))
    End Sub

    <Fact>
    Public Sub DriversAreBackedUpToTheChosenFolder()
        Dim folder = Path.Combine(Stand.DataFolder, "Driver backup")
        ' Starting with no folder means the job itself creates the destination.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        InToolbox(Sub(view) WithDialog(Of DriverBackupForm)(Sub() Tap(view, "Backup System Drivers"),
            Sub(form)
                form.TextDestination.Text = folder
                form.ButtonStart.PerformClick()
                Assert.True(Pump(Function() form.ButtonStart.Enabled))
                ' The status names the driver count and the exact folder typed into the
                ' destination box.
                Assert.Equal("3 drivers were saved to " & folder, form.LabelStatus.Text)
                ' Each driver goes into its own subfolder named after its .inf with the _amd64
                ' suffix.
                Assert.True(File.Exists(Path.Combine(folder, "rt640x64.inf_amd64", "rt640x64.inf")))
                form.ButtonOpenFolder.PerformClick()
                Assert.NotNull(Stand.WaitForCall("explorer " & folder))
            End Sub))
    End Sub

    <Fact>
    Public Sub SystemLogIsExportedAndZippedWithTheCrashDumps()
        ' SystemRoot is pointed at a Windows folder under the data folder, so the job finds
        ' exactly one crash dump in its Minidump folder.
        Dim windows = Path.Combine(Stand.DataFolder, "Windows")
        Directory.CreateDirectory(Path.Combine(windows, "Minidump"))
        File.WriteAllText(Path.Combine(windows, "Minidump", "011524-01.dmp"), "MDMP")
        Environment.SetEnvironmentVariable("SystemRoot", windows)
        Dim desktop = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Desktop")
        ' A file of that name left from an earlier run would raise the overwrite prompt inside the Save click.
        File.Delete(Path.Combine(desktop, "IXRORIO Local System Log.csv"))
        ' Save keeps the proposed name; a progress window is left to close itself when its job is done.
        Dim answer = Function(text As String) If(text.StartsWith("Export the System event log"), "Save",
                         If(text.StartsWith("IXRORIO") AndAlso Pump(Function() Not Application.OpenForms.OfType(Of ExportProgressForm)().Any(Function(f) f.Visible)), "", "Yes"))
        InToolbox(Sub(view)
                      ' The wait lasts until a recorded call mentions the upload host, which
                      ' happens after the zip has been made.
                      Dim seen = TapAnswering(view, "Export System Log", answer, Function() Stand.Calls().Any(Function(c) c.Contains("upload.example")))
                      Assert.Contains(seen, Function(t) t.Contains("1 crash dump file zipped with the log into:"))
                      Assert.Contains(seen, Function(t) t.Contains("The separate CSV has been removed"))
                  End Sub)
        ' SystemRoot is cleared again so later tests read their own value.
        Environment.SetEnvironmentVariable("SystemRoot", Nothing)
        ' Only the zip is left on the desktop; the separate CSV was removed after zipping.
        Assert.True(File.Exists(Path.Combine(desktop, "IXRORIO Local System Log Export.zip")))
        Assert.Contains("Get-WinEvent -LogName 'System'", Stand.WaitForCall("powershell"))
        Assert.NotNull(Stand.WaitForCall("explorer " & desktop))
    End Sub

    ''' <summary>Opens the app, goes to System Upkeep › Calsarex Tools and hands the toolbox to the check.</summary>
    Private Shared Sub InToolbox(check As Action(Of Control))
        ' Each start is reset: default page, recovery-key flag set and no pending repair reboot,
        ' so the start does not reopen the repair tool.
        AppSettings.SetStartPage("")
        Config.WriteValue("MAIN", "RECOVERYKEYASKED", "1")
        AppSettings.SfcRebootPending = False
        Dim opened = False
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window)
                opened = True
                ' The upkeep entry in the navigation is clicked, then that view's button, and the
                ' single MibeDor view that appears is handed on.
                Click(Stand.AllControls(window).OfType(Of NavLabel)().Single(Function(n) n.Name = "NavSystemUpkeep"))
                Click(Stand.AllControls(window).OfType(Of SystemUpkeepView)().Single().ButtonMelmeRio)
                Dim view = Stand.AllControls(window).OfType(Of MibeDor)().Single()
                ' Calls made while the app was starting are cleared, so checks see only what the
                ' tapped row does.
                Stand.ClearCalls()
                check(view)
            End Sub)
        Assert.True(opened)
    End Sub

    ''' <summary>Opens Passwords from its row and hands its window, characters shown, to the check.</summary>
    Private Shared Sub InPasswords(check As Action(Of PasswordToolsForm))
        InToolbox(Sub(view)
                      Tap(view, "Passwords")
                      Dim form = Application.OpenForms.OfType(Of PasswordToolsForm)().Single()
                      Try
                          ' Shown characters make the generated text readable through
                          ' TextPassword.
                          form.CheckShow.Checked = True
                          check(form)
                      Finally
                          ' The form closes even when the check throws, so later tests do not find
                          ' it still open.
                          form.Close()
                      End Try
                  End Sub)
    End Sub

    Private Shared Function TimeCells(form As PasswordToolsForm) As String()
        ' Reads the private _timeValues field by reflection and returns each control's text.
        Return CType(form.GetType().GetField("_timeValues", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), IEnumerable(Of Control)).Select(Function(c) c.Text).ToArray()
    End Function

    ''' <summary>Opens Sharing (SMB) from its row and hands it to the check once its status is read.</summary>
    Private Shared Sub InSmb(check As Action(Of SmbSharingForm))
        ' PointAndPrint is removed before every open, so the driver policy always starts unset.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Policies\Microsoft\Windows NT\Printers\PointAndPrint", False)
        InToolbox(Sub(view) WithDialog(Of SmbSharingForm)(Sub() Tap(view, "Sharing (SMB)"),
            Sub(form)
                ' The status fills in after the form opens; the check waits for its last line.
                Pump(Function() form.TextStatus.Text.Contains("Administrators : "))
                check(form)
            End Sub))
    End Sub

    ''' <summary>
    ''' A registry value as Windows' one live registry shows it: Mono keeps each key a process has read
    ''' in memory, so those copies are dropped first and a change a tool stand-in made is read.
    ''' </summary>
    Private Shared Function Fresh(key As String, name As String) As Object
        ' The static dir_to_handler table is found by reflection in the core library and emptied,
        ' so Registry.GetValue opens the key again.
        CType(GetType(Object).Assembly.GetType("Microsoft.Win32.KeyHandler").GetField("dir_to_handler", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hashtable).Clear()
        Return Registry.GetValue(key, name, Nothing)
    End Function

    ''' <summary>A left click on the toolbox row of that title.</summary>
    Private Shared Sub Tap(view As Control, title As String)
        ' The row is matched by its type name and text; Single throws when no row, or more than
        ' one, matches.
        Dim row = Stand.AllControls(view).Single(Function(c) c.GetType().Name = "ToolRow" AndAlso c.Text = title)
        ' The row acts on mouse-up, so a left-button up at (5,5) stands for a click.
        Invoke(row, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>Clicks a row while answering its message boxes, until the condition on the texts seen so far holds; returns them.</summary>
    Private Shared Function TapAnswering(view As Control, title As String, answer As Func(Of String, String), Optional until As Func(Of List(Of String), Boolean) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Return Stand.Answering(Sub()
                                   Tap(view, title)
                                   ' Pump is given 30000 as its limit, so a condition that never
                                   ' holds stops the wait instead of blocking the test.
                                   If until IsNot Nothing Then Pump(Function() until(seen), 30000)
                               End Sub, answer, seen)
    End Function

    Private Shared Sub Invoke(target As Object, method As String, ParamArray args As Object())
        ' The first method with that name and parameter count is taken, so overloads with equal
        ' counts are not told apart.
        target.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).
            First(Function(m) m.Name = method AndAlso m.GetParameters().Length = args.Length).Invoke(target, args)
        ' DoEvents runs messages posted by the handler before the test goes on.
        Application.DoEvents()
    End Sub

    Private Shared Sub Click(target As Control)
        ' Raises the control's Click event through its protected OnClick.
        Invoke(target, "OnClick", EventArgs.Empty)
    End Sub

End Class
