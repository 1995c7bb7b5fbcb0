Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Xunit
Imports BriroVel

''' <summary>The jobs of the Device Info and Windows Info sections.</summary>
Public Class InfoJobTests

    Public Sub New()
        ' The recovery-key offer (a job of its own) was answered on this PC already.
        Call New BriroVel.IniFile(BriroVel.AppPaths.ConfigFile).WriteValue("MAIN", "RECOVERYKEYASKED", "1")
    End Sub

    Private Shared ReadOnly Config As New IniFile(AppPaths.ConfigFile)

#Region "Device Info"

    ''' <summary>
    ''' InDeviceInfo runs this check only after the memory row is filled in, so every value below
    ''' has been read before the text is gathered.
    ''' </summary>
    <Fact>
    Public Sub DeviceInfoShowsThePcAndRefreshes()
        InDeviceInfo(
            Sub(view)
                ' AllText joins the text of the view's controls, so each expected value only has
                ' to appear somewhere in the section, not in a given row.
                Dim text = Stand.AllText(view)
                For Each shown In {"Latitude, Latitude 5440", "Dell Inc.", "7HQ2K53", "1.14.1", "03/12/2024", "Dell Inc. 0WV8HD", "13th Gen Intel(R) Core(TM) i5-1345U",
                                   "DDR4 | 3200 MHz | Slots used: 2 of 2", "Intel(R) Iris(R) Xe Graphics", "Generic PnP Monitor", "Intel(R) Wi-Fi 6E AX211 160MHz",
                                   "Windows 11 Pro 23H2 (Build 22631.4249)", "Professional | Client"}
                    Assert.Contains(shown, text)
                Next
                ' Row finds a row by its value text, so this looks up the row showing the tag and
                ' checks the caption placed beside it.
                Assert.Equal("Service Tag", Row(view, "7HQ2K53").Caption)
                ' A monitor is plugged in: Refresh shows it.
                Dim pc = Path.Combine(Stand.DataFolder, "pc.json")
                ' Only the monitor name changes in pc.json, so the new text can appear only if
                ' Refresh reads the machine description again rather than reusing the first read.
                File.WriteAllText(pc, File.ReadAllText(pc).Replace("""Generic PnP Monitor""", """DELL P2422H"""))
                view.ButtonRefresh.PerformClick()
                ' Pump keeps the window running until the condition holds or 30 seconds pass, and
                ' returns whether it held.
                Assert.True(Pump(Function() Stand.AllText(view).Contains("DELL P2422H"), 30000))
            End Sub)
    End Sub

    <Fact>
    Public Sub DriverAndSupportPagesOpen()
        InDeviceInfo(
            Sub(view)
                ' Invoke calls the control's protected OnClick directly, as a real click on the
                ' row would.
                Invoke(Row(view, "Latitude, Latitude 5440"), "OnClick", EventArgs.Empty)
                ' The product row builds its driver page from the service tag; WaitForCall returns
                ' the recorded command line, or Nothing if no matching call is seen.
                Assert.NotNull(Stand.WaitForCall("explorer https://www.dell.com/support/home/en-us/product-support/servicetag/7HQ2K53/drivers"))
                ' The graphics row asks before opening a page, so every prompt is answered Yes;
                ' seen collects the text of each prompt shown.
                Dim seen = Stand.Answering(Sub() Invoke(Row(view, "Intel(R) Iris(R) Xe Graphics"), "OnClick", EventArgs.Empty), Function(t) "Yes")
                Assert.Contains(seen, Function(t) t.Contains("download the latest drivers?"))
                Assert.NotNull(Stand.WaitForCall("explorer https://www.intel.com/content/www/us/en/download-center/home.html"))
                view.ButtonDell.PerformClick()
                Assert.NotNull(Stand.WaitForCall("explorer https://www.dell.com/support/home/en-us"))
            End Sub)
    End Sub

    <Fact>
    Public Sub DriveRowOpensItsSmartHealth()
        InDeviceInfo(
            Sub(view)
                ' The first drive row found in the view; the test does not depend on which drive
                ' it stands for.
                Dim row = Stand.AllControls(view).OfType(Of DriveStatusRow)().First()
                Dim shown = ""
                ' WithDialog raises the click that opens the SmartForm and passes the open form to
                ' the second action; if no "disk" text appears within 15 seconds, shown stays
                ' empty and the assertion below fails, printing it.
                WithDialog(Of SmartForm)(Sub() Invoke(row, "OnClick", EventArgs.Empty),
                                       Sub(dialog) shown = If(Pump(Function() Stand.AllText(dialog).Contains("disk"), 15000), Stand.AllText(dialog), ""))
                ' Under Mono the disk can't be opened (no kernel32): the form says why.
                Assert.True(shown.Contains("could not be traced back to a physical disk") OrElse shown.Contains("could not be opened to read its SMART data"), shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub SmartDecodesAtaAttributesAndTheNvmeLog()
        ' Two 512-byte pages in the ATA SMART layout: 12-byte attribute entries from offset 2,
        ' each with its id first; zeroed entries hold no attribute.
        Dim page(511) As Byte, thresholds(511) As Byte
        ' Reallocated sectors (5): current 100, worst 99, raw 8, threshold 36; temperature (194): 41 °C.
        page(2) = 5 : page(5) = 100 : page(6) = 99 : page(7) = 8
        ' The second entry starts at offset 14: id 194, current 59, worst 40, and its first raw
        ' byte 41, read as degrees Celsius.
        page(14) = 194 : page(17) = 59 : page(18) = 40 : page(19) = 41
        ' The threshold page repeats the id at the same offset; id 194 gets no threshold entry.
        thresholds(2) = 5 : thresholds(3) = 36
        ' Only the two entries with a nonzero id come back, in page order.
        Dim attributes = SmartService.ParseAttributes(page, thresholds)
        Assert.Equal({5, 194}, attributes.Select(Function(a) a.Id))
        Assert.Equal({100L, 99, 8, 36}, {attributes(0).Value, attributes(0).Worst, attributes(0).Raw, attributes(0).Threshold})
        ' An attribute with no matching threshold entry reports -1.
        Assert.Equal(-1, attributes(1).Threshold)
        Dim ata = SmartService.Explain(New SmartService.SmartReport With {.Attributes = attributes})
        ' Eight reallocated sectors with nothing else set must give Fair, not Good or Critical.
        Assert.Equal(SmartService.SmartStatus.Fair, ata.Overall)
        Assert.Equal("8", ata.Checks.First(Function(c) c.Caption = SmartService.AttributeName(5)).Value)
        ' 41 °C × 9 / 5 + 32 = 105.8, shown rounded as 106 °F.
        Assert.StartsWith("106 °F", ata.Checks.First(Function(c) c.Caption = "Temperature").Value)

        ' An NVMe SMART/Health log page: a 16-bit Kelvin temperature at byte 1, spare, spare
        ' threshold and percent used at bytes 3 to 5, and 16-byte counters from byte 112 on, of
        ' which only the low eight bytes are written here.
        Dim log(511) As Byte
        BitConverter.GetBytes(CUShort(310)).CopyTo(log, 1)
        log(3) = 100 : log(4) = 10 : log(5) = 3
        BitConverter.GetBytes(1234L).CopyTo(log, 112)
        BitConverter.GetBytes(5000L).CopyTo(log, 128)
        BitConverter.GetBytes(17L).CopyTo(log, 144)
        Dim nvme = SmartService.ParseNvmeHealth(log)
        ' 310 K − 273 gives 37 °C; media errors read 0 because the counter at byte 160 is still
        ' all zero.
        Assert.Equal({37L, 100, 10, 3, 1234, 5000, 17, 0}, {CLng(nvme.TemperatureC), nvme.AvailableSpare, nvme.SpareThreshold, nvme.PercentUsed, nvme.PowerCycles, nvme.PowerOnHours, nvme.UnsafeShutdowns, nvme.MediaErrors})
        ' A report holding only this healthy log rates Good.
        Assert.Equal(SmartService.SmartStatus.Good, New SmartService.SmartReport With {.Nvme = nvme}.Overall)
        ' Two media errors, with every other value unchanged, are enough to make the overall
        ' status Critical.
        BitConverter.GetBytes(2L).CopyTo(log, 160)
        Assert.Equal(SmartService.SmartStatus.Critical, New SmartService.SmartReport With {.Nvme = SmartService.ParseNvmeHealth(log)}.Overall)
    End Sub

    <Fact>
    Public Sub BatteryReportIsWrittenAndOpened()
        ' The file name carries today's date, so deleting it first removes any report a run
        ' earlier the same day left on the desktop.
        Dim report = Path.Combine(AppPaths.DesktopDirectory, "IXRORIO Battery Report " & Date.Now.ToString("yyyy-MM-dd") & ".html")
        File.Delete(report)
        InDeviceInfo(
            Sub(view)
                ' The save question gets "Save" and the open question "Yes"; pumping until an
                ' explorer call is recorded keeps the answering going until the report has been
                ' opened.
                Dim seen = Stand.Answering(Sub()
                                               Invoke(Row(view, "Create Battery Report"), "OnClick", EventArgs.Empty)
                                               Pump(Function() Stand.Calls().Any(Function(c) c.StartsWith("explorer /")))
                                           End Sub, Function(t) If(t.Contains("Open it now?"), "Yes", "Save"))
                Assert.Contains(seen, Function(t) t.Contains("Saved to " & report))
                Assert.Contains("DELL 7FMXV3A", File.ReadAllText(report))
                ' The same full path has to reach both the report command and the command that
                ' opens it.
                Assert.Contains("powercfg /batteryreport /output " & report, Stand.Calls())
                Assert.Contains("explorer " & report, Stand.Calls())
            End Sub)
        ' Removed again so the desktop holds no report for the next run.
        File.Delete(report)
    End Sub

    <Fact>
    Public Sub HardwareListIsExported()
        ' Dated like the battery report, so it is deleted first for the same reason.
        Dim list = Path.Combine(AppPaths.DesktopDirectory, "IXRORIO Hardware " & Date.Now.ToString("yyyy-MM-dd") & ".txt")
        File.Delete(list)
        InDeviceInfo(
            Sub(view)
                ' The save question gets "Save" and the "Saved to" notice "OK"; the wait ends as
                ' soon as the file exists.
                Dim seen = Stand.Answering(Sub()
                                               view.ButtonExportHardware.PerformClick()
                                               Pump(Function() File.Exists(list), 30000)
                                           End Sub, Function(t) If(t.Contains("Saved to"), "OK", "Save"))
                Dim text = File.ReadAllText(list)
                ' Labels are padded to one width, so the value column starts at the same place on
                ' each line.
                Assert.Contains("Model           : Latitude, Latitude 5440", text)
                Assert.Contains("7HQ2K53", text)
            End Sub)
        ' Deleted between the two exports, so the second wait can only succeed on a file the
        ' Backup section wrote.
        File.Delete(list)
        ' The same list from the Backup section.
        InSection("NavBackup",
            Sub(window As MainForm, view As BackupView)
                Stand.Answering(Sub()
                                    view.ButtonExportHardwareList.PerformClick()
                                    Pump(Function() File.Exists(list), 30000)
                                End Sub, Function(t) If(t.Contains("Saved to"), "OK", "Save"))
                Assert.Contains("RAM             : DDR4 | 3200 MHz | Slots used: 2 of 2", File.ReadAllText(list))
            End Sub)
        File.Delete(list)
    End Sub

    <Fact>
    Public Sub WindowsToolsStart()
        InDeviceInfo(
            Sub(view)
                ' These three buttons start their tools without asking anything first.
                view.ButtonDeviceManager.PerformClick()
                view.ButtonSystemInformation.PerformClick()
                view.ButtonReliability.PerformClick()
                ' The memory row asks before it starts the memory test, so the prompt is answered
                ' Yes.
                Dim seen = Stand.Answering(Sub() Invoke(Row(view, "DDR4 | 3200 MHz | Slots used: 2 of 2"), "OnClick", EventArgs.Empty), Function(t) "Yes")
                Assert.Contains(seen, Function(t) t.Contains("Windows Memory Diagnostic"))
                ' WaitForCall matches the start of a recorded command, so "perfmon /rel" is enough
                ' to find that call.
                For Each tool In {"devmgmt", "msinfo32", "perfmon /rel", "mdsched"}
                    Assert.NotNull(Stand.WaitForCall(tool))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub UpTimeRowOpensTheTrackerAndProblemsListTheirDates()
        ' Two problems recorded after those on file.
        Dim log As New IniFile(AppPaths.LogFile)
        ' Problem entries are numbered from 1; the first empty slot is taken so the two new dates
        ' follow the ones on file, and First throws if all 4999 are used.
        Dim first = Enumerable.Range(1, 4999).First(Function(i) log.ReadValue("MAIN", "Problem" & i, "") = "")
        log.WriteValue("MAIN", "Problem" & first, "03/01/2025 08:00")
        log.WriteValue("MAIN", "Problem" & first + 1, "03/08/2025 21:04")
        ' The uptime start date and crash count are set to match the two problems just added.
        Config.WriteValue("MAIN", "PCSUPTIMEDATE", "03/01/2025")
        Config.WriteValue("MAIN", "HOWMANYCRASH", "2")
        ' Removed so the assertion below shows that the missing-tracker path is what writes "1"
        ' here.
        Config.DeleteKey("MAIN", "PCSUPTIMESIZE")
        ' The tracker (003's exe) sits beside this program; it is set aside for a moment, then a
        ' tools stand-in plays it.
        Dim tracker = Path.Combine(AppContext.BaseDirectory, "ValdeTia Active.exe"), kept = tracker & ".kept"
        ' The Finally restores the tracker file and removes the added keys even when an assertion
        ' fails.
        Try
            InDeviceInfo(
                Sub(view)
                    ' The Up Time row is found by its caption, since its value text changes with
                    ' time.
                    Dim upTime = Stand.AllControls(view).OfType(Of InfoRow)().First(Function(r) r.Caption = "Up Time")
                    ' Moved aside only once the view is open, so the program started with the file
                    ' in place and the right-click then finds it gone.
                    File.Move(tracker, kept)
                    ' The row acts on a right-button release; the missing-file notice is answered
                    ' "OK".
                    Dim missing = Stand.Answering(Sub() Invoke(upTime, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)), Function(t) "OK")
                    ' A copy of the explorer.exe from the folder in CALSAREX_STUBS_BIN now sits
                    ' under the tracker's name, so starting it gets recorded under that name.
                    File.Copy(Path.Combine(Environment.GetEnvironmentVariable("CALSAREX_STUBS_BIN"), "explorer.exe"), tracker)
                    Assert.Contains(missing, Function(t) t.Contains("BriroVel Active wasn't found"))
                    Assert.Equal("1", Config.ReadValue("MAIN", "PCSUPTIMESIZE", ""))

                    ' The same right-click now finds the file and starts it.
                    Invoke(upTime, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                    Assert.NotNull(Stand.WaitForCall("ValdeTia Active"))

                    ' The Problems row lists its dates newest first, one per line.
                    Dim dates = Stand.Answering(Sub() Invoke(Stand.AllControls(view).OfType(Of InfoRow)().First(Function(r) r.Caption = "Problems"), "OnClick", EventArgs.Empty), Function(t) "OK")
                    Assert.Contains(dates, Function(t) t.Contains("03/08/2025 21:04" & Environment.NewLine & "03/01/2025 08:00"))
                End Sub)
        Finally
            ' The copy is deleted first so the original can be moved back under its own name; if
            ' the move aside never happened, nothing is touched.
            If File.Exists(kept) Then
                File.Delete(tracker)
                File.Move(kept, tracker)
            End If
            ' Only the two slots this test filled are removed; older problems stay.
            log.DeleteKey("MAIN", "Problem" & first)
            log.DeleteKey("MAIN", "Problem" & first + 1)
            Config.DeleteKey("MAIN", "PCSUPTIMESIZE")
        End Try
    End Sub

#End Region

#Region "Windows Info"

    <Fact>
    Public Sub WindowsAndOfficeSupportStatusShows()
        ' Writes the Click-to-Run values the program reads to find the installed suite, its
        ' version and platform.
        Using office = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Office\ClickToRun\Configuration")
            office.SetValue("ProductReleaseIds", "ProPlus2021Retail")
            office.SetValue("VersionToReport", "16.0.14332.20706")
            office.SetValue("Platform", "x64")
        End Using
        ' Clears any result cached by an earlier test, so the registry values above are read
        ' again.
        OfficeService.ResetCache() ' as at a new start
        ' Without the checked flag and the stored date, Home has to fetch the lifecycle page again
        ' on start instead of keeping an earlier result.
        Config.DeleteKey("MAIN", "OFFICEEOSCHECKED")
        Config.DeleteKey("MAIN", "OFFICEEOS2021")
        ' The lifecycle page now lists a later end date than the built-in one (October 13, 2026).
        Dim page = Path.Combine(Stand.DataFolder, "www", "learn.microsoft.com", "en-us", "lifecycle", "products", "office-2021")
        ' The path mirrors the lifecycle page's address under the data folder's www folder, so a
        ' request for that page gets the file written below.
        Directory.CreateDirectory(Path.GetDirectoryName(page))
        ' A markdown table like the real page; the End Dates column holds the new date Home must
        ' store.
        File.WriteAllText(page, "# Office 2021" & vbLf & vbLf & "## Support Dates" & vbLf & vbLf & "| Listing | Start Date | End Dates |" & vbLf & "|---|---|---|" & vbLf & "| Office 2021 | 2021-10-05 | 2027-01-12 |" & vbLf)
        Try
            ' Home refreshes the dates on start.
            InSection("NavHome", Sub(window As MainForm, view As HomeView) Assert.True(Pump(Function() Config.ReadValue("MAIN", "OFFICEEOS2021", "") = "2027-01-12", 20000)))
            ' A second start, so Windows Info shows the date Home stored during the first one.
            InSection("NavWindowsInfo",
                Sub(window As MainForm, view As WindowsInfoView)
                    Assert.Equal("Support ended", view.PillSupport.Text)
                    Assert.Equal("Windows support ended November 11, 2025", view.LabelSupportDetail.Text)
                    Dim text = Stand.AllText(view)
                    ' "Windows 11 Pro" is expected although Seed writes a product name of Windows
                    ' 10 Pro, so the shown name follows the build number, 22631.
                    For Each shown In {"Windows 11 Pro", "Professional", "23H2", "22631.4249", "Client", "2023 Update", "Office Professional Plus 2021", "16.0.14332.20706",
                                       "Supported until " & New Date(2027, 1, 12).ToShortDateString()}
                        Assert.Contains(shown, text)
                    Next
                    ' "&&" because a single "&" in a label marks a mnemonic key; the doubled sign
                    ' shows as one ampersand.
                    Assert.Equal("Windows && Office Info", Stand.AllControls(window).OfType(Of NavLabel)().Single(Function(n) n.Name = "NavWindowsInfo").Text)
                End Sub)
        Finally
            ' The whole tree goes and the cache is cleared again, so later tests see no suite
            ' installed.
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Office\ClickToRun")
            OfficeService.ResetCache()
            File.Delete(page)
            Config.DeleteKey("MAIN", "OFFICEEOS2021")
        End Try
    End Sub

    <Fact>
    Public Sub AnEnrolledWindows10PcIsSupportedUntilTheDateItsEsuRowStates()
        ' Build 19045 with an ESU eligibility of 3 in the user hive; the build stays changed after
        ' the test, and Seed writes 22631 back before the next section opens.
        Using os = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion") : os.SetValue("CurrentBuild", "19045") : End Using
        Using esu = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Windows\ConsumerESU") : esu.SetValue("ESUEligibility", 3) : End Using
        Try
            ' Called directly, with no window, to check the lifecycle result on its own.
            Dim status = WindowsLifecycleService.GetCurrentStatus()
            Assert.True(status.UsingEsu)
            Assert.Equal(New Date(2027, 10, 12), status.EndOfSupport.Value) ' "Security updates through October 12, 2027"
        Finally
            Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Windows\ConsumerESU")
        End Try
    End Sub

    <Fact>
    Public Sub ProductKeysShowCopyAndHide()
        Const Installed = "VK7JG-NPHTM-C97JM-9MPGT-3V66T"
        Using os = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
            ' Stored as binary, as the registry holds it; Copy Key must give back the same text,
            ' so the program's decoding has to undo DigitalProductId's encoding exactly.
            os.SetValue("DigitalProductId", DigitalProductId(Installed), RegistryValueKind.Binary)
        End Using
        Config.DeleteKey("MAIN", "HIDEKEYS")
        InSection("NavWindowsInfo",
            Sub(window As MainForm, view As WindowsInfoView)
                view.ButtonCopyKey.PerformClick()
                Assert.Equal(Installed, Clipboard.GetText())
                ' The BIOS key button shows up only after its key has been read, so the test waits
                ' up to 20 seconds for it.
                Assert.True(Pump(Function() view.ButtonCopyBios.Visible, 20000))
                view.ButtonCopyBios.PerformClick()
                Assert.Equal("3C33T-CKC2G-PVG2F-3P27H-F336J", Clipboard.GetText())
            End Sub)
        ' With HIDEKEYS set, neither copy button may show.
        Config.WriteValue("MAIN", "HIDEKEYS", "1")
        Try
            InSection("NavWindowsInfo",
                Sub(window As MainForm, view As WindowsInfoView)
                    Assert.False(view.ButtonCopyKey.Visible)
                    ' A condition that never holds makes Pump wait the full 3 seconds, giving a
                    ' late BIOS read time to show the button if hiding did not hold.
                    Pump(Function() False, 3000)
                    Assert.False(view.ButtonCopyBios.Visible)
                    ' The private field behind the BIOS key text is read by reflection, since the
                    ' button that would copy it is hidden.
                    Assert.Equal("Not Available", view.GetType().GetField("_biosText", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view))
                End Sub)
        Finally
            Config.DeleteKey("MAIN", "HIDEKEYS")
        End Try
    End Sub

    <Fact>
    Public Sub ActivationButtonsOpenSettings()
        InSection("NavWindowsInfo",
            Sub(window As MainForm, view As WindowsInfoView)
                view.ButtonActivation.PerformClick()
                view.ButtonChangeKey.PerformClick()
                ' This one gets OnClick through Invoke, as the rows do, rather than PerformClick.
                Invoke(view.ButtonOpenAbout, "OnClick", EventArgs.Empty)
                For Each tool In {"explorer ms-settings:activation", "changepk", "explorer ms-settings:about"}
                    Assert.NotNull(Stand.WaitForCall(tool))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub ActivationOptionsDownloadAndOpenTheTools()
        InSection("NavWindowsInfo",
            Sub(window As MainForm, view As WindowsInfoView)
                ' The download buttons need the server data file, so the test waits for it before
                ' opening the dialog.
                Assert.True(Pump(Function() File.Exists(AppPaths.ServerDataFile), 20000))
                WithDialog(Of ActivationOptionsForm)(Sub() view.ButtonActivationOptions.PerformClick(),
                    Sub(dialog)
                        For Each pair In {Tuple.Create(dialog.ButtonMedia10, "MediaCreationTool"), Tuple.Create(dialog.ButtonMedia11, "MediaCreationTool"),
                                          Tuple.Create(dialog.ButtonRufus, "rufus"), Tuple.Create(dialog.ButtonDesktopRestore, "DesktopRestore")}
                            ' Calls are cleared before each button so the check sees only that
                            ' button's call; the prefix match ignores case.
                            Stand.ClearCalls()
                            pair.Item1.PerformClick()
                            Assert.True(Pump(Function() Stand.Calls().Any(Function(c) c.StartsWith(pair.Item2, StringComparison.OrdinalIgnoreCase)), 30000), pair.Item2)
                        Next
                    End Sub)
                ' The request log shows the rufus download was fetched from the server, not found
                ' on disk.
                Assert.Contains(File.ReadAllLines(Path.Combine(Stand.DataFolder, "requests.log")), Function(r) r.Contains("/download/tools/rufus.exe"))
            End Sub)
    End Sub

    <Fact>
    Public Sub LicenceFileToolsRunAfterConfirming()
        InSection("NavWindowsInfo",
            Sub(window As MainForm, view As WindowsInfoView)
                WithDialog(Of ActivationOptionsForm)(Sub() view.ButtonActivationOptions.PerformClick(),
                    Sub(dialog)
                        dialog.ButtonReinstallLicense.PerformClick()
                        ' Declining must run nothing; the Single below then proves that only the
                        ' accepted second click ran the uninstall.
                        Dim declined = Stand.Answering(Sub() dialog.ButtonUninstallLicense.PerformClick(), Function(t) "No")
                        Assert.Contains(declined, Function(t) t.Contains("Uninstall the Windows product key"))
                        Stand.Answering(Sub() dialog.ButtonUninstallLicense.PerformClick(), Function(t) "Yes")
                        Dim cleared = Stand.Answering(Sub() dialog.ButtonClearKey.PerformClick(), Function(t) "Yes")
                        Assert.Contains(cleared, Function(t) t.Contains("Clear the product key from the registry?"))
                        dialog.ButtonChangeKey.PerformClick()
                        For Each tool In {"cmd /c slmgr -rilc", "cmd /c slmgr -upk", "cmd /c slmgr -cpky", "changepk"}
                            Assert.NotNull(Stand.WaitForCall(tool))
                        Next
                        Assert.Single(Stand.Calls().Where(Function(c) c.StartsWith("cmd /c slmgr -upk")))
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub MicrosoftLinksOpen()
        InSection("NavWindowsInfo",
            Sub(window As MainForm, view As WindowsInfoView)
                For Each link In {view.LinkWin10Lifecycle, view.LinkWin11Lifecycle, view.LinkWin11Requirements, view.LinkUpdateCatalog, view.LinkLifecycleFaq, view.LinkActivationWebsite}
                    ' LinkClicked is raised with the label's first link, as a click on its text
                    ' would.
                    Invoke(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
                Next
                For Each url In {"https://learn.microsoft.com/en-us/lifecycle/products/windows-10-home-and-pro", "https://learn.microsoft.com/en-us/lifecycle/products/windows-11-home-and-pro",
                                 "https://learn.microsoft.com/en-us/windows-hardware/design/minimum/windows-processor-requirements", "https://www.catalog.update.microsoft.com/Search.aspx",
                                 "https://learn.microsoft.com/en-us/lifecycle/faq/windows", "https://support.microsoft.com/en-us/windows/activate-windows-c39005d4-95ee-b91e-b399-2820fda32227"}
                    Assert.NotNull(Stand.WaitForCall("explorer " & url))
                Next
            End Sub)
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>The registry values Windows keeps for the stand-in PC (pc.json).</summary>
    Private Shared Sub Seed()
        ' Writes the BIOS values Windows keeps for this machine, as name=value pairs split at the
        ' "=" below.
        Using bios = Registry.LocalMachine.CreateSubKey("HARDWARE\DESCRIPTION\System\BIOS")
            For Each pair In {"SystemManufacturer=Dell Inc.", "SystemProductName=Latitude 5440", "SystemFamily=Latitude", "SystemSKU=0C0B",
                              "BIOSVersion=1.14.1", "BIOSVendor=Dell Inc.", "BIOSReleaseDate=03/12/2024", "BaseBoardManufacturer=Dell Inc.", "BaseBoardProduct=0WV8HD"}
                ' Each pair holds a single "=", so part 0 is the value name and part 1 its data.
                bios.SetValue(pair.Split("="c)(0), pair.Split("="c)(1))
            Next
        End Using
        Using cpu = Registry.LocalMachine.CreateSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0")
            cpu.SetValue("ProcessorNameString", "13th Gen Intel(R) Core(TM) i5-1345U")
        End Using
        Using os = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
            ' The product name says Windows 10 while the build is 22631; the Windows Info test
            ' expects the shown name to follow the build.
            For Each pair In {"ProductName=Windows 10 Pro", "CurrentBuild=22631", "EditionID=Professional", "DisplayVersion=23H2", "InstallationType=Client"}
                os.SetValue(pair.Split("="c)(0), pair.Split("="c)(1))
            Next
            ' UBR is a DWord; with CurrentBuild it makes the shown build 22631.4249.
            os.SetValue("UBR", 4249, RegistryValueKind.DWord)
        End Using
        Using card = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\1")
            card.SetValue("Description", "Intel(R) Wi-Fi 6E AX211 160MHz")
        End Using
        ' The stand-in PC as shipped.
        File.Delete(Path.Combine(Stand.DataFolder, "pc.json"))
    End Sub

    ''' <summary>A DigitalProductId holding the key (base 24 in bytes 52-66, the N's place as the first digit).</summary>
    Private Shared Function DigitalProductId(key As String) As Byte()
        ' The index of a character in this 24-character string is its digit value.
        Const Digits = "BCDFGHJKMPQRTVWXY2346789"
        Dim plain = key.Replace("-", "")
        ' The position of the N is taken out of the key and becomes its first digit, the character
        ' at that index in Digits.
        Dim n = plain.IndexOf("N"c)
        ' 164 bytes, with the number held little-endian in bytes 52 to 66 and the rest zero.
        Dim data(163) As Byte
        ' Each character multiplies the 15-byte number by 24 and adds its digit: after digits 3
        ' and 5, byte 52 holds 3 × 24 + 5 = 77, carry 0; any value over 255 carries into the next
        ' byte.
        For Each c In Digits(n) & plain.Remove(n, 1)
            Dim carry = Digits.IndexOf(c)
            For i = 52 To 66
                carry += data(i) * 24
                data(i) = CByte(carry And 255)
                carry >>= 8
            Next
        Next
        ' 25 base-24 digits stay below 2^115, so bit 3 of byte 66 is never set by the digits and
        ' is set here afterwards.
        data(66) = CByte(data(66) Or 8)
        Return data
    End Function

    ''' <summary>Opens Device Info and waits for it to be read.</summary>
    Private Sub InDeviceInfo(check As Action(Of DeviceInfoView))
        InSection("NavDeviceInfo",
            Sub(window As MainForm, view As DeviceInfoView)
                ' "Slots used" appears only once the hardware has been read, so this waits for
                ' loading to end; the calls made while loading are then cleared.
                Assert.True(Pump(Function() Stand.AllText(view).Contains("Slots used"), 30000))
                Stand.ClearCalls()
                check(view)
            End Sub)
    End Sub

    ''' <summary>Starts the program, opens the section by its nav entry and hands its view to the check.</summary>
    Private Sub InSection(Of TView As Control)(navName As String, check As Action(Of MainForm, TView))
        ' Seeding runs before Program.Main so the values are in place when the program first reads
        ' them.
        Seed()
        ' Clears any saved start page, so an earlier test cannot decide which section opens first.
        AppSettings.SetStartPage("")
        Config.WriteValue("MAIN", "RECOVERYKEYASKED", "1")
        ' Set inside the callback and checked after WhileOpen, so a window that never appeared
        ' fails the test instead of passing with no checks run.
        Dim opened = False
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window)
                opened = True
                Dim nav = Stand.AllControls(window).OfType(Of NavLabel)().Single(Function(n) n.Name = navName)
                Invoke(nav, "OnClick", EventArgs.Empty)
                ' Single demands exactly one view of the type in the window.
                Dim view = Stand.AllControls(window).OfType(Of TView)().Single()
                Assert.True(view.Visible)
                ' Calls made while the section opened are cleared, so the check sees only those
                ' its own actions cause.
                Stand.ClearCalls()
                check(DirectCast(window, MainForm), view)
            End Sub)
        Assert.True(opened)
    End Sub

    ''' <summary>
    ''' The first row whose value text matches exactly; a missing row throws.
    ''' </summary>
    Private Shared Function Row(view As Control, text As String) As InfoRow
        Return Stand.AllControls(view).OfType(Of InfoRow)().First(Function(r) r.Text = text)
    End Function

    ''' <summary>
    ''' Searches public and non-public instance methods, so protected handlers such as OnClick can
    ''' be called; the first match by name and parameter count is used, and DoEvents then runs
    ''' whatever the handler posted to the window.
    ''' </summary>
    Private Shared Sub Invoke(target As Object, method As String, ParamArray args As Object())
        target.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).
            First(Function(m) m.Name = method AndAlso m.GetParameters().Length = args.Length).Invoke(target, args)
        Application.DoEvents()
    End Sub

#End Region

End Class
