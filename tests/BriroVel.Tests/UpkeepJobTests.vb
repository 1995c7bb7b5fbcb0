Imports System.IO
Imports System.Reflection
Imports Xunit
Imports BriroVel

''' <summary>The System Upkeep jobs: task rows, Software Upgrades, WinGet, Defrag and Setup.</summary>
Public Class UpkeepJobTests

    ''' <summary>
    ''' xUnit creates a new instance of this class for every fact, so this write runs before each
    ''' test, before any test starts the app through Program.Main.
    ''' </summary>
    Public Sub New()
        ' The recovery-key offer (a job of its own) was answered on this PC already.
        Call New BriroVel.IniFile(BriroVel.AppPaths.ConfigFile).WriteValue("MAIN", "RECOVERYKEYASKED", "1")
    End Sub

    ''' <summary>
    ''' Reads and writes the same config file the app uses. Tests set MAIN and WINGET keys here
    ''' before opening windows, then delete them at the end so one test's choices don't carry into
    ''' the next.
    ''' </summary>
    Private Shared ReadOnly Config As New IniFile(AppPaths.ConfigFile)

#Region "Task rows"

    <Fact>
    Public Sub MicrosoftUpdateRecordsTodayAndShowsItsHint()
        ' Eight days back counts as overdue for this row, so the label reads "8 days ago" and the
        ' row starts red. After the click, the stored date becomes today and the row turns green.
        AppSettings.SetUpkeepLastRun("MSUD", Date.Today.AddDays(-8))
        InUpkeep(Sub(window, view)
                     Assert.Equal("Last Run: 8 days ago", view.LabelLastUpdate.Text)
                     Assert.Equal(Color.Red, view.RowUpdate.BackColor)
                     Click(view.ButtonRunUpdate)
                     Assert.Equal("Last Run: Today", view.LabelLastUpdate.Text)
                     Assert.Equal(Color.Green, view.RowUpdate.BackColor)
                     Assert.Equal(Date.Today, AppSettings.GetUpkeepLastRun("MSUD").Value)
                     ' Clicking Run both opens the update settings page and starts a scan. Each
                     ' recorded command line is awaited on its own.
                     Assert.NotNull(Stand.WaitForCall("explorer ms-settings:windowsupdate"))
                     Assert.NotNull(Stand.WaitForCall("UsoClient StartInteractiveScan"))
                     Assert.Contains(Application.OpenForms.OfType(Of HintDialog)(), Function(h) h.Text = "Windows Update Hint")
                 End Sub)
    End Sub

    <Fact>
    Public Sub DiskCleanupRunsTheChosenCleanerOrAnotherFromItsMenu()
        ' Sixteen days back makes the cleanup row overdue, so it starts red.
        AppSettings.SetUpkeepLastRun("CLEANER", Date.Today.AddDays(-16))
        ' An executable copy of the test tool, named like a second cleaner. Its full path is
        ' listed as the alternate below.
        Dim other = ToolCopy("BleachBit.exe")
        ' With DUL2 empty, the button's main action is the built-in cleaner; the cleanmgr call
        ' below confirms this.
        Config.WriteValue("MAIN", "DUL2", "")
        ' DUL2ALT holds the alternate cleaners, which the button's context menu lists by file name
        ' without the extension.
        Config.WriteValue("MAIN", "DUL2ALT", other)
        InUpkeep(Sub(window, view)
                     Assert.Equal(Color.Red, view.RowCleanup.BackColor)
                     Click(view.ButtonRunCleanup)
                     Assert.NotNull(Stand.WaitForCall("cleanmgr"))
                     Assert.Equal("Last Run: Today", view.LabelLastCleanup.Text)
                     Assert.Contains(Application.OpenForms.OfType(Of HintDialog)(), Function(h) h.Text = "Disk Cleanup Hint")

                     ' The menu holds Storage Sense, then a separator (empty text), then the
                     ' alternate. So index 2 is the alternate and index 0 is Storage Sense.
                     Dim menu = view.ButtonRunCleanup.ContextMenuStrip
                     menu.Show(view.ButtonRunCleanup, Point.Empty)
                     Assert.Equal({"Storage Sense", "", "BleachBit"}, menu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
                     menu.Items(2).PerformClick()
                     Assert.NotNull(Stand.WaitForCall("BleachBit"))
                     menu.Show(view.ButtonRunCleanup, Point.Empty)
                     menu.Items(0).PerformClick()
                     Assert.NotNull(Stand.WaitForCall("explorer ms-settings:storagesense"))
                 End Sub)
        ' Removes the alternate list so later tests don't find an extra menu entry.
        Config.DeleteKey("MAIN", "DUL2ALT")
    End Sub

    <Fact>
    Public Sub StoreOpensAndItsRepairSaysHowItWent()
        InUpkeep(Sub(window, view)
                     Click(view.ButtonRunStore)
                     Assert.NotNull(Stand.WaitForCall("explorer ms-windows-store:"))
                     Assert.Equal("Last Run: Today", view.LabelLastStore.Text)
                     ' Every prompt raised during the action is answered by the lambda: "Yes" to
                     ' the repair question and "OK" to anything else. The prompt texts seen are
                     ' returned.
                     Dim seen = Stand.Answering(Sub()
                                                    RightClick(view.ButtonRunStore)
                                                    ' The repair is taken as finished once WSReset has
                                                    ' been recorded and the button is enabled again.
                                                    Pump(Function() view.ButtonRunStore.Enabled AndAlso Stand.Calls().Any(Function(c) c.StartsWith("WSReset")))
                                                    ' The condition is never true, so this only keeps
                                                    ' pumping messages for 500 ms, long enough for the
                                                    ' result message to appear and be answered.
                                                    Pump(Function() False, 500)
                                                End Sub, Function(text) If(text.Contains("Repair the Microsoft Store?"), "Yes", "OK"))
                     Assert.Contains(seen, Function(t) t.Contains("Microsoft Store repaired successfully."))
                 End Sub)
    End Sub

    <Fact>
    Public Sub DefragmentRunsTheToolOrTheChosenCommand()
        ' An empty DSL2 means the built-in tool, so a plain click starts dfrgui.
        Config.WriteValue("MAIN", "DSL2", "")
        InUpkeep(Sub(window, view)
                     Click(view.ButtonRunDefrag)
                     Assert.NotNull(Stand.WaitForCall("dfrgui"))
                     Assert.Equal("Last Run: Today", view.LabelLastDefrag.Text)

                     RightClick(view.ButtonRunDefrag)
                     ' The right-click opens the command builder window. Single also checks that
                     ' no DefragForm was left open by an earlier test.
                     Dim form = Application.OpenForms.OfType(Of DefragForm)().Single()
                     Try
                         ' Mono's drives have no letters, so the combo gets the letter Windows would list.
                         If Not form.ComboDrive.Items.Contains("C:") Then form.ComboDrive.Items.Add("C:")
                         ' Drive C: with Analyze builds the preview "defrag C: /a". Running it
                         ' starts cmd /k with that command, and the inner defrag is recorded as
                         ' well.
                         form.ComboDrive.SelectedItem = "C:"
                         form.RadioAnalyze.Checked = True
                         Assert.Equal("defrag C: /a", form.LabelCommandPreview.Text)
                         form.ButtonRun.PerformClick()
                         Assert.NotNull(Stand.WaitForCall("cmd /k defrag C: /a"))
                         Assert.NotNull(Stand.WaitForCall("defrag C: /a"))
                     Finally
                         ' Closed in Finally so a failed assertion doesn't leave the form behind
                         ' for the next test's Single lookups.
                         form.Close()
                     End Try
                 End Sub)
    End Sub

    <Fact>
    Public Sub SecurityOpensTheChosenScanner()
        ' An empty AVL2 selects the built-in scanner, opened through the windowsdefender: URI.
        Config.WriteValue("MAIN", "AVL2", "")
        ' Ten days back, below the sixteen-day point in the comment below, so the row must not be
        ' red yet.
        AppSettings.SetUpkeepLastRun("SECURITY", Date.Today.AddDays(-10))
        InUpkeep(Sub(window, view)
                     ' Recommended twice a month: red only from day 16.
                     Assert.NotEqual(Color.Red, view.RowSecurity.BackColor)
                     Click(view.ButtonRunSecurity)
                     Assert.NotNull(Stand.WaitForCall("explorer windowsdefender:"))
                     Assert.Equal("Last Run: Today", view.LabelLastSecurity.Text)
                     Assert.Contains(Application.OpenForms.OfType(Of HintDialog)(), Function(h) h.Text = "Security Hint")
                 End Sub)
    End Sub

    <Fact>
    Public Sub RestorePointIsCreatedOncePerDayAndItsSettingsOpen()
        ' Removing pc.json from the data folder lets the first attempt below create a point. The
        ' second attempt is then expected to be refused as a repeat.
        File.Delete(Path.Combine(Stand.DataFolder, "pc.json"))
        InUpkeep(Sub(window, view)
                     ' Each call clicks the button, waits until it is enabled again, pumps 300 ms
                     ' more for the result message, and returns every prompt text, all answered
                     ' "OK".
                     Dim restore = Function() Stand.Answering(Sub()
                                                                  Click(view.ButtonSystemRestore)
                                                                  Pump(Function() view.ButtonSystemRestore.Enabled)
                                                                  Pump(Function() False, 300)
                                                              End Sub, Function(text) "OK")
                     ' The expected point name ends with today's date in MM/dd/yyyy form.
                     Assert.Contains(restore(), Function(t) t.Contains("A System Restore point named ""IXRORIO | " & Date.Now.ToString("MM/dd/yyyy") & """ was created."))
                     Assert.Contains(restore(), Function(t) t.Contains("already created on this PC in the last 24 hours"))
                     Dim path = Environment.GetEnvironmentVariable("PATH")
                     ' PATH is cut down to system folders for the third attempt, which must report
                     ' that no point could be created.
                     Environment.SetEnvironmentVariable("PATH", "/usr/bin:/bin")
                     Try
                         Assert.Contains(restore(), Function(t) t.Contains("Couldn't create a System Restore point."))
                     Finally
                         ' Restored in Finally so later tests find their commands on the original
                         ' PATH.
                         Environment.SetEnvironmentVariable("PATH", path)
                     End Try
                     ' A right-click opens the restore settings rather than creating a point.
                     RightClick(view.ButtonSystemRestore)
                     Assert.NotNull(Stand.WaitForCall("SystemPropertiesProtection"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub MakerHelpOffersTheMakersSupportSite()
        ' Sets a manufacturer value under the BIOS description key. The upkeep view shows a help
        ' button named after that maker.
        Using bios = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("HARDWARE\DESCRIPTION\System\BIOS")
            bios.SetValue("SystemManufacturer", "Dell Inc.")
        End Using
        Try
            InUpkeep(Sub(window, view)
                         ' The button's caption is the manufacturer's short name followed by
                         ' "Help".
                         Dim maker = Stand.Find(Of Button)(view, "Dell Help")
                         maker.PerformClick()
                         ' The maker menu is only stored in the private _makerMenu field once the
                         ' click has built it, so the test pumps until the field is set.
                         Assert.True(Pump(Function() Field(Of ContextMenuStrip)(view, "_makerMenu") IsNot Nothing))
                         Dim menu = Field(Of ContextMenuStrip)(view, "_makerMenu")
                         Assert.Equal({"Open Dell SupportAssist", "Open Dell's Support Site"}, menu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
                         ' The second entry opens the maker's support site in the browser.
                         menu.Items(1).PerformClick()
                         Assert.NotNull(Stand.WaitForCall("explorer https://www.dell.com/support/home/en-us"))
                     End Sub)
        Finally
            ' False means no exception is thrown if the value is already gone, so cleanup can't
            ' hide an earlier failure.
            Using bios = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("HARDWARE\DESCRIPTION\System\BIOS")
                bios.DeleteValue("SystemManufacturer", False)
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub ToolboxOpensAndRunButtonsTellTheirRecommendation()
        InUpkeep(Sub(window, view)
                     ' Hovering a Run button replaces the notice label with that job's
                     ' recommendation. Leaving it puts back the standing restore-point advice.
                     Raise(view.ButtonRunDefrag, "OnMouseEnter")
                     Assert.Equal("BriroVel recommends defragging your device at least twice a month.", view.LabelRestoreNotice.Text)
                     Raise(view.ButtonRunDefrag, "OnMouseLeave")
                     Assert.Equal("BriroVel recommends creating a System Restore Point before updating!", view.LabelRestoreNotice.Text)

                     ' This click swaps the window's content: the single MibeDor control becomes
                     ' visible and the upkeep view is hidden.
                     Click(view.ButtonMelmeRio)
                     Assert.True(Stand.AllControls(window).OfType(Of MibeDor)().Single().Visible)
                     Assert.False(view.Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SetupSavesTheToolsAndScansForThem()
        ' Filled inside the dialog and read after the app has closed.
        Dim seen As New List(Of String)
        ' Two disk cleaners and one defragmenter are laid out under Program Files. This gives the
        ' scan more than one cleaner to choose from.
        WithFiles({"C:\Program Files/Cleaner A/CCleaner64.exe", "C:\Program Files/Cleaner B/BleachBit.exe", "C:\Program Files/Defrag/DiskDefrag.exe"}, Sub() InUpkeep(Sub(window, view)
                     WithDialog(Of SetupForm)(Sub() Stand.Find(Of Button)(view, "Setup").PerformClick(),
                         Sub(setup)
                             ' In form order, the second box edits DSL2 and the third is filled
                             ' with the scanner by the scan.
                             Dim boxes = Stand.AllControls(setup).OfType(Of TextBox)().ToList()
                             ' Typing saves at once: the config is read straight after, with no
                             ' save button pressed.
                             boxes(1).Text = "C:\Tools\defrag.exe"
                             Assert.Equal("C:\Tools\defrag.exe", Config.ReadValue("MAIN", "DSL2", ""))
                             ' The second clear button empties the same field. Reading with a
                             ' default of "x" shows the key is written as empty, not removed.
                             Click(Stand.AllControls(setup).OfType(Of ClearFieldButton)().ElementAt(1))
                             Assert.Equal("", Config.ReadValue("MAIN", "DSL2", "x"))

                             seen = Stand.Answering(Sub()
                                                        Stand.Find(Of ProgressButton)(setup, "Scan for Apps").PerformClick()
                                                        ' The scan is taken as finished once the third box
                                                        ' has text and the first box is enabled again.
                                                        Pump(Function() boxes(2).Text <> "" AndAlso boxes(0).Enabled)
                                                        ' The fields are saved as they change, once the scan fills them.
                                                        Pump(Function() Config.ReadValue("MAIN", "AVL2", "") <> "")
                                                    End Sub, Function(text) "OK")
                             Assert.Equal("windowsdefender:", Config.ReadValue("MAIN", "AVL2", ""))
                             Assert.EndsWith("DiskDefrag.exe", Config.ReadValue("MAIN", "DSL2", ""))
                             ' DUL2ALT lists both cleaners the scan found, joined by "|", so it
                             ' splits into 2 parts. The chosen DUL2 is one of them.
                             Assert.Equal(2, Config.ReadValue("MAIN", "DUL2ALT", "").Split("|"c).Length)
                             Assert.Contains(Config.ReadValue("MAIN", "DUL2", ""), Config.ReadValue("MAIN", "DUL2ALT", ""))
                         End Sub)
                 End Sub))
        ' The prompt about several cleaners was seen during the scan and answered "OK".
        Assert.Contains(seen, Function(t) t.Contains("Calsarex Computers has found more than one Disk Cleanup on your system."))
        ' Removes every key the scan wrote, including the alternate list.
        For Each key In {"DUL2", "DSL2", "AVL2", "DUL2ALT"}
            Config.DeleteKey("MAIN", key)
        Next
    End Sub

    <Fact>
    Public Sub SetupBrowsesForAToolAndSetsTheDefaultsAsked()
        ' An executable file to be picked through the Browse dialog.
        Dim picked = ToolCopy("DiskDefrag.exe")
        Config.WriteValue("MAIN", "DSL2", "")
        InUpkeep(Sub(window, view)
                     WithDialog(Of SetupForm)(Sub() Stand.Find(Of Button)(view, "Setup").PerformClick(),
                         Sub(setup)
                             ' Mono's file dialog is a form of its own: the pick goes into its file name box.
                             Stand.Answering(Sub() Stand.AllControls(setup).OfType(Of Button)().Where(Function(b) b.Text = "Browse…").ElementAt(1).PerformClick(),
                                 Function(text)
                                     ' The answering lambda runs while the file dialog is open. It
                                     ' finds that dialog by its title, puts the path into the
                                     ' empty file name box, and answers "Open".
                                     Dim dialog = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Text = "Select a program")
                                     Stand.AllControls(dialog).OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = picked
                                     Return "Open"
                                 End Function)
                             Assert.Equal(picked, Config.ReadValue("MAIN", "DSL2", ""))
                             ' Set Defaults asks once per tool, three prompts in all. Declining
                             ' the defragment one keeps the browsed path in DSL2, while the other
                             ' two are set to Storage Sense and the built-in scanner.
                             Dim seen = Stand.Answering(Sub() Stand.Find(Of Button)(setup, "Set Defaults").PerformClick(), Function(text) If(text.Contains("Defragment"), "No", "Yes"))
                             Assert.Equal(3, seen.Count)
                             Assert.Equal("ms-settings:storagesense", Config.ReadValue("MAIN", "DUL2", ""))
                             Assert.Equal(picked, Config.ReadValue("MAIN", "DSL2", ""))
                             Assert.Equal("windowsdefender:", Config.ReadValue("MAIN", "AVL2", ""))
                         End Sub)
                 End Sub)
        For Each key In {"DUL2", "DSL2", "AVL2"}
            Config.DeleteKey("MAIN", key)
        Next
    End Sub

#End Region

#Region "Software Upgrades"

    <Fact>
    Public Sub SoftwareUpgradesUpdatesAnOutdatedApp()
        SetRuntime(30)
        InUpgrades(Sub(view, form)
                       Dim runtime = Row(form, VcName)
                       Assert.Contains("Installed v14.30.0.0  •  Update to v14.44.35211.0", Stand.AllText(runtime))
                       Assert.Contains("Not installed  •  latest v3.0.21", Stand.AllText(Row(form, "VLC® Media Player")))
                       ' Only the runtime counts as an update. The media player row is not
                       ' installed, so it offers an install instead.
                       Assert.Contains("1 update available", Stand.AllText(form))
                       Assert.Equal("Last Run: Today", view.LabelLastSoftware.Text)

                       Stand.Find(Of Button)(runtime, "Update").PerformClick()
                       ' Waits up to 20 seconds for the download and install to finish.
                       Assert.True(Pump(Function() Stand.AllText(form).Contains("Your device is up to date!"), 20000))
                       Assert.Contains("Installed v14.44.35211.0", Stand.AllText(Row(form, VcName)))
                       ' Matched with its trailing space, as the recorded entry has nothing after
                       ' the program name.
                       Assert.Contains("vc_redist_x64 ", Stand.Calls())
                       ' The request log shows the installer was fetched from the local server
                       ' under this path.
                       Assert.Contains(File.ReadAllLines(Path.Combine(Stand.DataFolder, "requests.log")), Function(l) l.StartsWith("GET /downloads.example/download/apps/vc_redist_x64.exe"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SoftwareUpgradesCancelsADownloadThenInstallsTheTickedApps()
        SetRuntime(30)
        InUpgrades(Sub(view, form)
                       Dim vlc = Row(form, "VLC® Media Player")
                       Dim install = Stand.Find(Of Button)(vlc, "Install")
                       ' The server is held, so the download still waits on it when the second click comes.
                       Dim server = Environment.GetEnvironmentVariable("CALSAREX_SERVER_PID")
                       ' SIGSTOP freezes the server process, so the download started by the first
                       ' click is still waiting when the second click cancels it.
                       Process.Start("kill", "-STOP " & server).WaitForExit()
                       Try
                           install.PerformClick()
                           Assert.Equal("Cancel", install.Text)
                           install.PerformClick()
                       Finally
                           ' SIGCONT resumes the server in Finally, even if an assertion fails, so
                           ' later tests can reach it.
                           Process.Start("kill", "-CONT " & server).WaitForExit()
                       End Try
                       Assert.True(Pump(Function() Stand.AllText(form).Contains("VLC® Media Player: cancelled")))
                       Assert.Equal("Install", install.Text)
                       ' After the cancel, the other row's Update button is usable again.
                       Assert.True(Stand.Find(Of Button)(Row(form, VcName), "Update").Enabled)
                       ' A cancelled download leaves no file behind, and its installer is never
                       ' started.
                       Assert.False(File.Exists(Path.Combine(SoftwareUpdaterService.DownloadFolder, "vlc-win64.exe")))
                       Assert.DoesNotContain("vlc-win64 ", Stand.Calls())

                       ' Ticking the media player and pressing Install Updates installs the
                       ' outdated runtime and the ticked app. The recorded order is the runtime
                       ' first.
                       Stand.Find(Of CheckBox)(vlc).Checked = True
                       Stand.Find(Of Button)(form, "Install Updates").PerformClick()
                       Assert.True(Pump(Function() Stand.AllText(form).Contains("Finished. Re-checking installed versions…"), 20000))
                       Assert.Contains("Your device is up to date!", Stand.AllText(form))
                       Assert.Equal({"vc_redist_x64 ", "vlc-win64 "}, Stand.Calls().Where(Function(c) c.StartsWith("v")))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SoftwareUpgradesRunsAnAppAndOpensTheDownloadsAndTheChangeLog()
        ' With the player's executable present, its row offers Run, which opens it through
        ' explorer.
        WithFiles({"C:\Program Files\VideoLAN\VLC\vlc.exe"},
            Sub() InUpgrades(Sub(view, form)
                                 Stand.Find(Of Button)(Row(form, "VLC® Media Player"), "Run").PerformClick()
                                 Assert.NotNull(Stand.WaitForCall("explorer C:\Program Files\VideoLAN\VLC\vlc.exe"))
                                 Stand.Find(Of Button)(form, "Open Downloads Folder").PerformClick()
                                 Assert.NotNull(Stand.WaitForCall("explorer " & SoftwareUpdaterService.DownloadFolder))
                                 Dim link = Stand.Find(Of LinkLabel)(form)
                                 ' LinkClicked is raised with the label's first link, as a mouse
                                 ' click on the changelog text would do.
                                 Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
                                 Assert.NotNull(Stand.WaitForCall("explorer https://downloads.example/download/ixrorio/changelog.htm"))
                             End Sub))
    End Sub

    <Fact>
    Public Sub SoftwareUpgradesOffersTheLeftoverAndUninstallsAnExtraCopy()
        ' The mix of "\" and "/" matches the folder layout that WithFiles builds.
        Const Base = "C:\Program Files\Java/"
        ' Each entry holds an uninstall key name, a display name, a version and the folder name
        ' under Base.
        Dim copies = {({"{26A24AE4-039D-4CA4-87B4-2F64180401F0}", "Java 8 Update 401 (64-bit)", "8.0.4010.7", "jre-1.8"}),
                      ({"{5C1F2A3B-0017-0010-0000-000000000064}", "Java(TM) SE Development Kit 17.0.10 (64-bit)", "17.0.10.0", "jdk-17"})}
        Dim uninstall = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
        For Each copy In copies
            Using key = uninstall.CreateSubKey(copy(0))
                key.SetValue("DisplayName", copy(1))
                key.SetValue("DisplayVersion", copy(2))
                key.SetValue("InstallLocation", Base & copy(3))
                ' The stored string uses /I. The uninstall asserted below is expected as /X with
                ' the same key.
                key.SetValue("UninstallString", "MsiExec.exe /I" & copy(0))
            End Using
        Next
        Try
            ' Three folders exist but only two are named by uninstall entries, so the row counts 3
            ' copies and 1 leftover.
            WithFiles({Base & "jre-1.8/java.exe", Base & "jdk-17/java.exe", Base & "jre1.8.0_301/java.exe"},
                Sub() InUpgrades(Sub(view, form)
                                     Dim copiesRow = Row(form, "Oracle® Java™ x64")
                                     Assert.Contains("3 copies installed (1 leftover)", Stand.AllText(copiesRow))
                                     ' Only the folder no install names is offered. Mono can't delete it: the catalog's
                                     ' "C:\Program Files\Java" is a relative name here, never the folder's full parent path.
                                     Dim seen = Stand.Answering(Sub() Stand.Find(Of Button)(copiesRow, "Remove Leftover…").PerformClick(), Function(text) "No")
                                     ' Answering "No" leaves the folder in place. The prompt must
                                     ' name only the unregistered folder, not the two installed
                                     ' ones.
                                     Assert.Contains(seen, Function(t) t.Contains(Base & "jre1.8.0_301") AndAlso Not t.Contains("jre-1.8") AndAlso Not t.Contains("jdk-17"))
                                     Assert.True(Directory.Exists(Base & "jre1.8.0_301"))

                                     WithDialog(Of UninstallPickerForm)(Sub() Stand.Find(Of Button)(copiesRow, "Uninstall…").PerformClick(),
                                         Sub(picker)
                                             ' The picker lists the newest version first and marks
                                             ' it.
                                             Assert.Contains("v17.0.10.0   (newest)", Stand.AllControls(picker).OfType(Of ListBox)().Single().Items(0).ToString())
                                             seen = Stand.Answering(Sub() Stand.Find(Of Button)(picker, "Uninstall").PerformClick(), Function(text) "Yes")
                                         End Sub)
                                     ' The confirmation names the older copy, and its uninstall is
                                     ' started with its key.
                                     Assert.Contains(seen, Function(t) t.Contains("Java 8 Update 401 (64-bit)  v8.0.4010.7"))
                                     Assert.NotNull(Stand.WaitForCall("MsiExec /X{26A24AE4-039D-4CA4-87B4-2F64180401F0}"))
                                     ' After the uninstall, the row goes back to checking
                                     ' versions.
                                     Assert.True(Pump(Function() Stand.AllText(form).Contains("Oracle® Java™ x64: re-checking versions…")))
                                 End Sub))
        Finally
            For Each copy In copies
                ' Removes both uninstall keys even when an assertion above failed.
                uninstall.DeleteSubKeyTree(copy(0))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub StartPageSoftwareUpgradesOpensStraightAtIt()
        ' The tray (003) writes the page into the shared config before it starts the app.
        Config.WriteValue("MAIN", "STARTPAGE", "SoftwareUpgrades")
        ' Starts the app as the tray would, with STARTPAGE already set.
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window)
                Assert.True(Pump(Function() Application.OpenForms.OfType(Of SoftwareUpgradesForm)().Any()))
                Application.OpenForms.OfType(Of SoftwareUpgradesForm)().Single().Close()
                ' Closing the upgrades window leaves the main window on the System Upkeep view.
                Assert.True(Stand.AllControls(window).OfType(Of SystemUpkeepView)().Single().Visible)
            End Sub)
        ' The app clears STARTPAGE to an empty value once it has used it, so the next start opens
        ' normally.
        Assert.Equal("", Config.ReadValue("MAIN", "STARTPAGE", "x"))
    End Sub

#End Region

#Region "WinGet"

    <Fact>
    Public Sub WinGetListsUpdatesAndUpdatesTheTickedOne()
        ' Installed and available versions differ only for the first two lines, so two updates are
        ' listed. The equal line and the two lines without an installed version are left out.
        WinGetPackages()
        InWinGet(Sub(view, form, table, count)
                     Assert.Equal("Available updates: 2", count.Text)
                     Assert.Equal({"Mozilla Firefox", "7-Zip"}, table.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Name").Value)))
                     ' Ticks only the second row for the update below.
                     table.Rows(1).Cells("Sel").Value = True
                     GridButton(form, "Update selected").PerformClick()
                     Assert.True(Pump(Function() count.Text.StartsWith("Updated 1 package(s)") AndAlso GridButton(form, "Reload").Enabled, 20000))
                     Assert.NotNull(Stand.WaitForCall("winget upgrade --id 7zip.7zip --silent --disable-interactivity"))
                     GridButton(form, "Reload").PerformClick()
                     ' After reloading, only the first package remains outdated.
                     Assert.True(Pump(Function() count.Text = "Available updates: 1"))
                     ' Gone from winget's catalogue since the list was read: winget fails, and it isn't counted as updated.
                     Dim store = Path.Combine(Stand.DataFolder, "winget-packages.txt")
                     ' Removes the first package from the catalogue file, so the next upgrade of
                     ' it fails.
                     File.WriteAllLines(store, File.ReadAllLines(store).Where(Function(l) Not l.Contains("Mozilla.Firefox")))
                     table.Rows(0).Cells("Sel").Value = True
                     GridButton(form, "Update selected").PerformClick()
                     ' The failed package is counted as failed, not updated. The count text is
                     ' passed as the assertion message.
                     Assert.True(Pump(Function() count.Text.StartsWith("Updated 0 package(s) — 1 failed") AndAlso GridButton(form, "Reload").Enabled, 20000), count.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub WinGetHidesUninstallsAndSearchesThenInstalls()
        WinGetPackages()
        ' Starts with no hidden packages.
        Config.DeleteKey("WINGET", "HIDDEN")
        InWinGet(Sub(view, form, table, count)
                     ' Hiding the first row stores its id in WINGET/HIDDEN and drops it from the
                     ' count, which then notes one hidden.
                     RowMenu(table, 0, "Hide from updates")
                     Assert.Equal("Available updates: 1 — 1 hidden", count.Text)
                     Assert.Equal("Mozilla.Firefox", Config.ReadValue("WINGET", "HIDDEN", ""))
                     ' Leaving the optional list keeps the hidden one out of the count.
                     Dim optionalList = Stand.Find(Of CheckBox)(form, "Optional list")
                     ' Switching the optional list on and off again must rebuild the list without
                     ' the hidden package.
                     optionalList.Checked = True
                     optionalList.Checked = False
                     Assert.Equal("Available updates: 1 — 1 hidden", count.Text)
                     Stand.Find(Of CheckBox)(form, "Show hidden").Checked = True
                     ' Once hidden packages are shown, the first row can be restored, and the
                     ' count goes back to 2.
                     RowMenu(table, 0, "Show in updates again")
                     Assert.Equal("Available updates: 2", count.Text)

                     ' The uninstall prompt names the package and is answered "Yes". The test
                     ' waits up to 20 seconds for the removal to finish.
                     Dim seen = Stand.Answering(Sub()
                                                    RowMenu(table, 1, "Uninstall…")
                                                    Pump(Function() count.Text.StartsWith("Removed") AndAlso GridButton(form, "Reload").Enabled, 20000)
                                                End Sub, Function(text) "Yes")
                     Assert.Contains(seen, Function(t) t.Contains("Uninstall 7-Zip"))
                     Assert.Equal("Removed 1 package(s).", count.Text)

                     ' The search box is the first single-line TextBox on the form.
                     Dim search = Stand.AllControls(form).OfType(Of TextBox)().First(Function(b) Not b.Multiline)
                     search.Text = "WhatsApp"
                     Stand.Find(Of Button)(form, "Search").PerformClick()
                     ' The search queries the msstore source and lists one result.
                     Assert.True(Pump(Function() count.Text.StartsWith("1 result(s) for ""WhatsApp""")))
                     Assert.NotNull(Stand.WaitForCall("winget search WhatsApp --source msstore"))
                     ' A double-click on a result cell (column 1, row 0) installs that package by
                     ' its store id.
                     Raise(table, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))
                     Assert.True(Pump(Function() count.Text.StartsWith("Installed 1 package(s)") AndAlso GridButton(form, "Reload").Enabled, 20000))
                     Assert.NotNull(Stand.WaitForCall("winget install --id 9NKSQGP7F2NH --source msstore --silent"))

                     search.Text = ""
                     optionalList.Checked = True
                     ' With an empty search and the optional list on, the grid shows 16 rows. Row
                     ' 9 is the package expected to install from the winget source.
                     Assert.Equal(16, table.Rows.Count)
                     Raise(table, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 9))
                     Assert.NotNull(Stand.WaitForCall("winget install --id VideoLAN.VLC --source winget --silent"))
                     Assert.True(Pump(Function() count.Text.StartsWith("Installed 1 package(s)") AndAlso GridButton(form, "Reload").Enabled, 20000))
                 End Sub)
        Config.DeleteKey("WINGET", "HIDDEN")
    End Sub

    <Fact>
    Public Sub WinGetRightClickUpgradesAllInAnElevatedConsole()
        InUpkeep(Sub(window, view)
                     ' A right-click skips the window and runs an upgrade of everything in a
                     ' console.
                     RightClick(view.ButtonWinGet)
                     Assert.NotNull(Stand.WaitForCall("cmd /k winget upgrade --include-pinned --all --accept-source-agreements --accept-package-agreements --include-unknown"))
                 End Sub)
    End Sub

#End Region

    Private Const VcName As String = "Microsoft® Visual C++ 2017-2026 Redistributable x64"

    ''' <summary>The Visual C++ x64 runtime as Windows records it, at 14.minor.</summary>
    Private Shared Sub SetRuntime(minor As Integer)
        ' The app reads the installed runtime version from this key as Major.Minor.Bld.Rbld.
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\VisualStudio\14.0\VC\Runtimes\X64")
            key.SetValue("Major", 14)
            key.SetValue("Minor", minor)
            key.SetValue("Bld", 0)
            key.SetValue("Rbld", 0)
        End Using
    End Sub

    ''' <summary>The row of the Software Upgrades window that names the app.</summary>
    Private Shared Function Row(form As Form, name As String) As Control
        ' Finds the first label whose text equals the name and returns its parent as the row.
        ' First throws if no label matches.
        Return Stand.AllControls(form).OfType(Of Label)().First(Function(l) l.Text = name).Parent
    End Function

    ''' <summary>System Upkeep's Software Upgrades Run, then the check on the window it opens.</summary>
    Private Sub InUpgrades(check As Action(Of SystemUpkeepView, Form))
        InUpkeep(Sub(window, view)
                     Click(view.ButtonRunSoftware)
                     ' The Run click opens exactly one upgrades window. It is closed in Finally so
                     ' the next test starts without it.
                     Dim form = Application.OpenForms.OfType(Of SoftwareUpgradesForm)().Single()
                     Try
                         check(view, form)
                     Finally
                         form.Close()
                     End Try
                 End Sub)
    End Sub

    Private Sub InUpkeep(check As Action(Of MainForm, SystemUpkeepView))
        ' Clears any start page so Main opens the main window normally, not straight at Software
        ' Upgrades.
        AppSettings.SetStartPage("")
        Dim opened = False
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window)
                opened = True
                ' Switches the main window to System Upkeep through its navigation label.
                Click(Stand.AllControls(window).OfType(Of NavLabel)().Single(Function(n) n.Name = "NavSystemUpkeep"))
                Dim view = Stand.AllControls(window).OfType(Of SystemUpkeepView)().Single()
                ' Forgets the calls made while the app started, so the checks only see commands
                ' from their own clicks.
                Stand.ClearCalls()
                check(DirectCast(window, MainForm), view)
            End Sub)
        ' Fails the test if the window callback never ran.
        Assert.True(opened)
    End Sub

    ''' <summary>A copy of a tool stand-in script under another name, in a folder of its own.</summary>
    Private Shared Function ToolCopy(name As String) As String
        ' One fixed temp folder, reused across tests. The copy overwrites any earlier file of the
        ' same name.
        Dim folder = Path.Combine(Path.GetTempPath(), "u13-tools")
        Directory.CreateDirectory(folder)
        Dim target = Path.Combine(folder, name)
        File.Copy(Path.Combine(Environment.GetEnvironmentVariable("CALSAREX_STUBS_BIN"), "explorer.exe"), target, True)
        ' Marks the copy executable so the app can start it as a program.
        Process.Start("chmod", "+x """ & target & """").WaitForExit()
        Return target
    End Function

    ''' <summary>
    ''' Runs the job from a new current folder holding the given empty files. Mono's directory calls read
    ''' "C:\Program Files\…" up to the first "/" as one name, its other calls as folders: a link joins the two.
    ''' </summary>
    Private Shared Sub WithFiles(files As String(), job As Action)
        ' A unique folder per run, ending in "/" so file names can be appended directly.
        Dim folder = Path.Combine(Path.GetTempPath(), "u13-" & Guid.NewGuid().ToString("N")) & "/"
        For Each name In files
            ' Backslashes become slashes, so "C:\Program Files/Defrag/DiskDefrag.exe" lands under
            ' the folder as "C:/Program Files/Defrag/DiskDefrag.exe".
            Dim real = folder & name.Replace("\", "/")
            ' The text up to the first "/", such as "C:\Program Files", is the single name some
            ' calls use.
            Dim top = name.Split("/"c)(0)
            Process.Start("mkdir", "-p """ & real.Remove(real.LastIndexOf("/"c)) & """").WaitForExit()
            Process.Start("touch", """" & real & """").WaitForExit()
            ' Makes an entry literally named "C:\Program Files" that points at the "C:/Program
            ' Files" directory, so both spellings reach the same files. -n replaces the link on
            ' repeated runs instead of following it.
            Process.Start("ln", "-sfn """ & folder & top.Replace("\", "/") & """ """ & folder & top & """").WaitForExit()
        Next
        Dim here = Environment.CurrentDirectory
        ' Relative "C:\…" names now resolve inside the temp folder.
        Environment.CurrentDirectory = folder
        Try
            job()
        Finally
            ' Restores the previous current folder before the folder is removed, even when the job
            ' fails.
            Environment.CurrentDirectory = here
            Process.Start("rm", "-rf """ & folder & """").WaitForExit()
        End Try
    End Sub

    Private Shared Function Field(Of T)(target As Object, name As String) As T
        ' Reads a private instance field by name through reflection and casts it to T.
        Return CType(target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target), T)
    End Function

    Private Shared Sub Raise(target As Control, method As String, Optional e As EventArgs = Nothing)
        ' Calls the control's protected On… method as user input would. A missing argument becomes
        ' EventArgs.Empty. DoEvents then lets any posted work run.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {If(e, EventArgs.Empty)})
        Application.DoEvents()
    End Sub

    Private Shared Sub RightClick(target As Control)
        ' Right button, one click, at (5, 5) inside the control.
        Dim at As New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)
        ' Raises both down and up, so handlers acting on either event see a complete right-click.
        Raise(target, "OnMouseDown", at)
        Raise(target, "OnMouseUp", at)
    End Sub

    ''' <summary>The stand-in PC's winget packages: two with updates, one current, two only in the catalogue.</summary>
    Private Shared Sub WinGetPackages()
        ' Each line reads name|id|installed|available|source. An empty installed version marks a
        ' package that is only in the catalogue.
        File.WriteAllLines(Path.Combine(Stand.DataFolder, "winget-packages.txt"), {"Mozilla Firefox|Mozilla.Firefox|128.0|131.0|winget",
            "7-Zip|7zip.7zip|23.01|24.08|winget", "Notepad++|Notepad++.Notepad++|8.6.9|8.6.9|winget",
            "VLC media player|VideoLAN.VLC||3.0.21|winget", "WhatsApp|9NKSQGP7F2NH||Unknown|msstore"})
    End Sub

    ''' <summary>System Upkeep's WinGet button, then the check on the window once it has listed the updates.</summary>
    Private Sub InWinGet(check As Action(Of SystemUpkeepView, Form, DataGridView, Label))
        InUpkeep(Sub(window, view)
                     Click(view.ButtonWinGet)
                     Dim form = Application.OpenForms.OfType(Of WinGetUpdatesForm)().Single()
                     Try
                         ' Waits until the count label shows, which means the first listing is
                         ' done. That label is then handed to the check as count.
                         Assert.True(Pump(Function() Stand.AllControls(form).OfType(Of Label)().Any(Function(l) l.Text.StartsWith("Available updates"))))
                         Dim count = Stand.AllControls(form).OfType(Of Label)().First(Function(l) l.Text.StartsWith("Available updates"))
                         check(view, form, Stand.AllControls(form).OfType(Of DataGridView)().Single(), count)
                     Finally
                         form.Close()
                     End Try
                 End Sub)
    End Sub

    Private Shared Function GridButton(form As Form, caption As String) As Button
        ' Grid buttons have captions that end in two spaces followed by the caption, so the lookup
        ' matches on that ending.
        Return Stand.AllControls(form).OfType(Of Button)().Single(Function(b) b.Text.EndsWith("  " & caption))
    End Function

    ''' <summary>Right-clicks a row of the grid and picks an entry of the menu that opens.</summary>
    Private Shared Sub RowMenu(table As DataGridView, row As Integer, entry As String)
        ' Aims at column 1 of the row, 2 px inside its displayed cell.
        Dim cell = table.GetCellDisplayRectangle(1, row, False)
        Raise(table, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, cell.X + 2, cell.Y + 2, 0))
        ' The menu is held only by the grid's MouseDown handler. So this step reads the handler
        ' list from the control's Events, takes the last handler's target, and picks its one
        ' ContextMenuStrip field.
        Dim key = GetType(Control).GetField("MouseDownEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim handlers = CType(GetType(System.ComponentModel.Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(table), System.ComponentModel.EventHandlerList)
        Dim closure = handlers(key).GetInvocationList().Last().Target
        Dim menu = closure.GetType().GetFields().Select(Function(f) f.GetValue(closure)).OfType(Of ContextMenuStrip)().Single()
        ' Only a visible entry with exactly that text is clicked. Single throws if none, or more
        ' than one, matches.
        menu.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = entry AndAlso i.Visible).PerformClick()
        ' Closes the menu so it doesn't stay open for the next right-click or the window's close.
        menu.Close()
        Application.DoEvents()
    End Sub

End Class
