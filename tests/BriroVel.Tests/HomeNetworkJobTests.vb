Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Reflection
Imports Xunit
Imports BriroVel

''' <summary>The jobs of the Home section and of the Network Information window it opens.</summary>
Public Class HomeNetworkJobTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with the RECOVERYKEYASKED
    ''' flag already set in the config file.
    ''' </summary>
    Public Sub New()
        ' The recovery-key offer (a job of its own) was answered on this PC already.
        Call New BriroVel.IniFile(BriroVel.AppPaths.ConfigFile).WriteValue("MAIN", "RECOVERYKEYASKED", "1")
    End Sub

    ''' <summary>
    ''' Each profile name is appended to this path to reach the subkey that holds that profile's
    ''' EnableFirewall value.
    ''' </summary>
    Private Const Firewall = "SYSTEM\CurrentControlSet\Services\SharedAccess\Parameters\FirewallPolicy\"

#Region "Home"

    <Fact>
    Public Sub HomeShowsThePcHealthAndRefreshesIt()
        ' All three profiles start with the firewall on. The refresh later turns only
        ' PublicProfile off, and the status must then read "off".
        For Each profile In {"DomainProfile", "StandardProfile", "PublicProfile"}
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Firewall & profile).SetValue("EnableFirewall", 1)
        Next
        ' Two records inside the last 30 days and one before them.
        File.WriteAllText(Path.Combine(Stand.DataFolder, "network-usage.txt"),
                          "60|1048576|2097152|a.exe|A" & vbLf & "864000|0|1048576|b.exe|B" & vbLf & "2678400|5368709120|0|c.exe|C")
        InHome(
            Sub(window, view)
                ' These labels fill in asynchronously, and "Version: Checking…" is the
                ' placeholder. The exact texts are checked only after every one has changed.
                Assert.True(Pump(Function() view.LabelInternetStatus.Text = "Your device is online" AndAlso view.LabelAntivirusStatus.Text.StartsWith("Anti-Virus: On") AndAlso
                                            view.LabelDriveType.Text.StartsWith("Boot drive: ") AndAlso view.LabelVersionInfo.Text <> "Version: Checking…"))
                Assert.Equal("Boot drive: NVMe SSD", view.LabelDriveType.Text)
                Assert.Equal("Encryption: BitLocker On", view.LabelDriveEncryption.Text)
                Assert.Equal("Firewall is turned on", view.LabelFirewallStatus.Text)
                Assert.Equal("Anti-Virus: On | Up to Date", view.LabelAntivirusStatus.Text)
                ' The two recent records add up to 1048576 + 2097152 + 0 + 1048576 = 4194304
                ' bytes, which shows as 4.0 MB. The 5368709120 bytes of the older record are not
                ' counted.
                Assert.Equal("Data usage (last 30 days): 4.0 MB", view.LabelDataUsage.Text)
                Assert.Equal("Version: Current", view.LabelVersionInfo.Text)
                Assert.Equal("Contoso Downloads: Not Found", view.LabelDownloadsStatus.Text)

                ' The 10-second timer finds the firewall off and the shop's site gone.
                Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Firewall & "PublicProfile").SetValue("EnableFirewall", 0)
                ' WithServerDown makes the checked site unreachable. The 15000 wait is longer than
                ' the 10-second refresh, so at least one refresh runs in that time.
                WithServerDown(Sub() Assert.True(Pump(Function() view.LabelInternetStatus.Text = "Your device is offline", 15000)))
                ' The same refresh that found the device offline also re-read the registry, so the
                ' firewall text changes without any further wait.
                Assert.Equal("Firewall is turned off", view.LabelFirewallStatus.Text)
            End Sub)
        ' PublicProfile is set back to on after the program has closed, so later tests start with
        ' the firewall on.
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Firewall & "PublicProfile").SetValue("EnableFirewall", 1)
    End Sub

    <Fact>
    Public Sub WindowsCardOpensTheSupportPage()
        InHome(
            Sub(window, view)
                Click(view.LabelWindowsStatus)
                ' WaitForCall is given the "explorer " prefix and returns the whole command, so
                ' the page address can be checked by its start.
                Assert.StartsWith("explorer https://learn.microsoft.com/", Stand.WaitForCall("explorer "))
            End Sub)
    End Sub

    <Fact>
    Public Sub DriveMenuSuspendsAndResumesBitLocker()
        InHome(
            Sub(window, view)
                Assert.True(Pump(Function() view.LabelDriveEncryption.Text = "Encryption: BitLocker On"))
                ' Answering "Yes" confirms the suspend prompt. The prompt texts it returns are
                ' then searched for the question asked.
                Dim seen = Stand.Answering(Sub() MenuItem(view, "_driveMenu", "Suspend BitLocker…").PerformClick(), Function(text) "Yes")
                Assert.Contains(seen, Function(t) t.Contains("Suspend BitLocker now?"))
                ' The Home view's own state reads go through PowerShell as well, and may come first.
                Assert.True(Pump(Function() Stand.Calls().Any(Function(c) c.Contains("Suspend-BitLocker -MountPoint 'C:' -RebootCount 0"))))
                ' The encryption label has to follow the suspend on its own, without any further
                ' click.
                Assert.True(Pump(Function() view.LabelDriveEncryption.Text = "Encryption: Suspended", 15000))

                MenuItem(view, "_driveMenu", "Enable BitLocker").PerformClick()
                ' Enable is clicked outside Answering, so this path is expected to run manage-bde
                ' with no prompt.
                Assert.Equal("manage-bde -protectors -enable C:", Stand.WaitForCall("manage-bde "))
                Assert.True(Pump(Function() view.LabelDriveEncryption.Text = "Encryption: BitLocker On", 15000))
            End Sub)
    End Sub

    <Fact>
    Public Sub DriveMenuOpensEncryptionSettingsAndSetsTheBootShutdownPolicy()
        InHome(
            Sub(window, view)
                MenuItem(view, "_driveMenu", "Encryption Settings").PerformClick()
                Assert.NotNull(Stand.WaitForCall("explorer ms-settings:deviceencryption"))
                ' "No" is answered for the first choice and "Yes" for the second. Only the "Yes"
                ' answer may reach bcdedit.
                Stand.Answering(Sub() MenuItem(view, "_driveMenu", "bootshutdowndisabled (No)").PerformClick(), Function(text) "No")
                Stand.Answering(Sub() MenuItem(view, "_driveMenu", "bootshutdowndisabled (Yes)").PerformClick(), Function(text) "Yes")
                Assert.Equal("bcdedit /set {current} bootshutdowndisabled Yes", Stand.WaitForCall("bcdedit "))
                ' Exactly one bcdedit call shows that the "No" answer ran nothing.
                Assert.Single(Stand.Calls(), Function(c) c.StartsWith("bcdedit "))
            End Sub)
    End Sub

    <Fact>
    Public Sub SecurityMenuOpensTheFirewallAndSecurityPages()
        InHome(
            Sub(window, view)
                ' Each pair holds a menu item's text and the exact command it must start.
                For Each item In {("Open Windows Firewall from Control Panel", "firewall "), ("Allow an App Through Windows Firewall", "control /name Microsoft.WindowsFirewall /page pageConfigureApps"),
                                  ("Windows Defender Firewall with Advanced Security", "wf "), ("Firewall and Network Protection", "explorer windowsdefender://network"), ("Windows Security", "explorer windowsdefender:")}
                    ' Clearing calls before each item keeps WaitForCall from matching the command
                    ' of an earlier item.
                    Stand.ClearCalls()
                    MenuItem(view, "_securityMenu", item.Item1).PerformClick()
                    Assert.Equal(item.Item2, Stand.WaitForCall(item.Item2))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub InternetCardOpensOneNetworkWindowAndHomeRechecksOnItsClose()
        InHome(
            Sub(window, view)
                Dim network = OpenNetworkWindow(view)
                ' Clicking the Internet card's title while the window is open must not open a
                ' second NetworkInfoForm.
                Click(view.LabelInternetTitle)
                Assert.Single(Application.OpenForms.OfType(Of NetworkInfoForm)())
                ' The request log's length is taken before the close, so only requests made after
                ' it are searched.
                Dim requests = File.ReadAllLines(RequestLog).Length
                network.Close()
                ' Closing the window must make Home check the connection again, and that check
                ' shows up as a new request to the site in the log.
                Assert.True(Pump(Function() File.ReadAllLines(RequestLog).Skip(requests).Any(Function(r) r.Contains("/www.contosotech.example/"))))
            End Sub)
    End Sub

    <Fact>
    Public Sub UpkeepCardGoesToSystemUpkeep()
        InHome(
            Sub(window, view)
                Click(view.LabelSoftwareLastRun)
                ' Exactly one SystemUpkeepView exists. It becomes visible and Home is hidden, so
                ' the card switches the view in place.
                Assert.True(Stand.AllControls(window).OfType(Of SystemUpkeepView)().Single().Visible)
                Assert.False(view.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub DownloadsFolderIsDeletedAfterConfirming()
        Dim folder = Path.Combine(AppPaths.DesktopDirectory, "Contoso Downloads")
        InHome(
            Sub(window, view)
                ' The folder is created after Home has opened, so it is the periodic refresh that
                ' has to find it.
                Directory.CreateDirectory(Path.Combine(folder, "setup"))
                Assert.True(Pump(Function() view.LabelDownloadsStatus.Text = "Contoso Downloads: Found", 15000))
                ' Answering "No" must leave the folder where it is.
                Stand.Answering(Sub() Click(view.LabelDownloadsStatus), Function(text) "No")
                Assert.True(Directory.Exists(folder))
                Dim seen = Stand.Answering(Sub() Click(view.LabelDownloadsStatus), Function(text) "Yes")
                Assert.Contains(seen, Function(t) t.Contains("Would you like to delete the folder?"))
                ' The delete happens during the click, so the folder is already gone here with no
                ' Pump needed.
                Assert.False(Directory.Exists(folder))
                ' The label changes at once after the delete, without waiting for the next
                ' refresh.
                Assert.Equal("Contoso Downloads: Not Found", view.LabelDownloadsStatus.Text)
            End Sub)
    End Sub

#End Region

#Region "Network Information window"

    <Fact>
    Public Sub NetworkWindowShowsTheConnection()
        InNetworkWindow(
            Sub(network)
                ' The adapter is found by the name the window shows. Its first IPv4 unicast
                ' address, first gateway and first DNS server are the values the labels must hold.
                Dim adapter = NetworkInterface.GetAllNetworkInterfaces().First(Function(n) n.Name = network.LabelAdapterValue.Text)
                Dim ip = adapter.GetIPProperties()
                Assert.Equal(ip.UnicastAddresses.First(Function(a) a.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork).Address.ToString(), network.LabelIpValue.Text)
                Assert.Equal(ip.GatewayAddresses.First().Address.ToString(), network.LabelGatewayValue.Text)
                Assert.Equal(ip.DnsAddresses.First().ToString(), network.LabelDns1Value.Text)
                Assert.Equal("Ethernet", network.LabelTypeValue.Text)

                ' The graph reads the adapter's counters every second.
                Assert.True(Pump(Function() network.LabelTrafficDown.Text.EndsWith("bps")), network.LabelTrafficDown.Text)
                Assert.True(Pump(Function() network.LabelOnlineStatus.Text = "Your device is online"), network.LabelOnlineStatus.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub NetworkWindowSaysOfflineWhenTheSiteIsGone()
        WithServerDown(
            Sub()
                ' WithServerDown wraps the whole start-up, so even the window's first online check
                ' finds the site unreachable.
                InNetworkWindow(Sub(network) Assert.True(Pump(Function() network.LabelOnlineStatus.Text = "Your device is offline")))
            End Sub)
    End Sub

    <Fact>
    Public Sub SpeedTestMeasuresAgainstTheChosenServer()
        InNetworkWindow(
            Sub(network)
                ' Tab 1 holds the speed test. Its server list fills in asynchronously and must end
                ' with three entries.
                network.Tabs.SelectedIndex = 1
                Assert.True(Pump(Function() network.ComboSpeedServer.Items.Count = 3))
                ' Only the first two of the three servers are measured, one after the other.
                For Each index In {0, 1}
                    network.ComboSpeedServer.SelectedIndex = index
                    network.ButtonSpeedTest.PerformClick()
                    ' The upload meter gets its caption once the download stage has ended. The
                    ' download meter must still carry its own caption.
                    Assert.True(Pump(Function() network.MeterSpeedUp.Caption = "Upload", 30000))
                    Assert.Equal("Download", network.MeterSpeed.Caption)
                    Assert.True(Pump(Function() network.LabelSpeedMeasuredAt.Text.StartsWith("Measured at "), 30000))
                    ' Speeds are whole numbers with at most one decimal place, and latency is a
                    ' whole number.
                    Assert.Matches("^\d+(\.\d)?$", network.LabelSpeedDown.Text)
                    Assert.Matches("^\d+(\.\d)?$", network.LabelSpeedUp.Text)
                    Assert.Matches("^\d+$", network.LabelSpeedLatency.Text)
                Next
                Assert.StartsWith("Finished ", network.LabelSpeedStage.Text)
                Dim requests = File.ReadAllLines(RequestLog)
                ' Each path must appear in the request log. Together they show that both servers
                ' were asked for location, download and upload.
                For Each path In {"/locate.measurementlab.net/v2/nearest/ndt/ndt7", "/ndt/v7/download", "/ndt/v7/upload", "/speed.cloudflare.com/__down?bytes=0&", "/speed.cloudflare.com/__down?bytes=104857600&", "/speed.cloudflare.com/__up?"}
                    Assert.Contains(requests, Function(r) r.Contains(path))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub UsageCardsListTheAppsOfEachPeriod()
        ' The usage file is removed before start, so the lists are not built from records another
        ' test may have left there.
        File.Delete(Path.Combine(Stand.DataFolder, "network-usage.txt"))
        InNetworkWindow(
            Sub(network)
                ' Both lists fill in asynchronously, so the test waits until each has at least one
                ' row.
                Assert.True(Pump(Function() network.ListUsagePast.RowCount > 0 AndAlso network.ListUsageLive.RowCount > 0))
                Assert.Equal({"Google Chrome", "Microsoft Store"}, RowNames(network.ListUsageLive))
                ' The past list holds five rows while the link counts 7 apps, so the list shows
                ' fewer apps than the total.
                Assert.Equal({"Microsoft Edge", "Outlook", "svchost.exe", "Google Chrome", "Microsoft Store"}, RowNames(network.ListUsagePast))
                Assert.Equal("View all 7 apps", network.LinkUsageAllApps.Text)
                ' LinkLabel has no public way to raise a click, so OnLinkClicked is invoked with
                ' the first link. Answering collects the summary the link shows.
                Dim seen = Stand.Answering(Sub() network.LinkUsageAllApps.GetType().GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(network.LinkUsageAllApps, {New LinkLabelLinkClickedEventArgs(network.LinkUsageAllApps.Links(0))}))
                Assert.Contains(seen, Function(t) t.Contains("7 apps used 4.2 GB last 30 days."))

                ' Entry 0 narrows the range to the last 24 hours, as the label asserted below
                ' confirms. The past list is then rebuilt with three rows.
                network.ComboUsageRange.SelectedIndex = 0
                Assert.True(Pump(Function() network.ListUsagePast.RowCount = 3))
                Assert.Equal({"Google Chrome", "Zoom", "Microsoft Store"}, RowNames(network.ListUsagePast))
                Assert.Equal("From last 24 hours", network.LabelUsagePastRange.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub RepairCommandsRunAndReport()
        ' The first release must succeed and the second must report an error, and that order
        ' depends on this file being absent at the start.
        File.Delete(Path.Combine(Stand.DataFolder, "ipconfig-released"))
        InNetworkWindow(
            Sub(network)
                ' Tab 2 holds the repair buttons.
                network.Tabs.SelectedIndex = 2
                For Each repair In {(network.ButtonRepairWinsock, "netsh winsock reset", "Resetting Winsock — done. Restart the computer for it to take effect."),
                                    (network.ButtonRepairIpStack, "netsh int ip reset", "Resetting the TCP/IP stack — done. Restart the computer for it to take effect."),
                                    (network.ButtonRepairRelease, "ipconfig /release", "Releasing the IP address — done."),
                                    (network.ButtonRepairRelease, "ipconfig /release", "Releasing the IP address — Windows reported an error: The operation failed as no adapter is in the state permissible for"),
                                    (network.ButtonRepairRenew, "ipconfig /renew", "Renewing the IP address — done."),
                                    (network.ButtonRepairDns, "ipconfig /flushdns", "Flushing the DNS cache — done.")}
                    Stand.ClearCalls()
                    repair.Item1.PerformClick()
                    ' A button is disabled while its command runs, so its coming back on marks the
                    ' end of the run.
                    Assert.True(Pump(Function() repair.Item1.Enabled))
                    ' Each click must run exactly one command. The status text is the failure
                    ' message, so a failure shows what the window reported.
                    Assert.True(Stand.Calls().Length = 1, network.LabelRepairStatus.Text)
                    Assert.Equal(repair.Item2, Stand.Calls().Single())
                    Assert.Equal(repair.Item3, network.LabelRepairStatus.Text)
                Next
            End Sub)
    End Sub

#End Region

#Region "Helpers"

    Private Shared ReadOnly Property RequestLog As String
        Get
            ' Requests the program makes are logged here. The tests read this file to see which
            ' addresses were contacted.
            Return Path.Combine(Stand.DataFolder, "requests.log")
        End Get
    End Property

    ''' <summary>Starts the program on Home (its recovery-key offer already answered) and hands its view to the check.</summary>
    Private Shared Sub InHome(check As Action(Of MainForm, HomeView))
        ' An empty start page makes the program open on Home, which the Visible check below
        ' requires.
        AppSettings.SetStartPage("")
        ' The previous value is kept and put back after the program closes, so this setting does
        ' not leak into other tests.
        Dim asked = AppSettings.RecoveryKeyBackupAsked
        AppSettings.RecoveryKeyBackupAsked = True
        Dim opened = False
        ' Program.Main runs the real entry point, and WhileOpen hands the window it opens to the
        ' callback.
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window)
                ' opened proves the callback ran. If the window never opened, the Assert after
                ' WhileOpen fails.
                opened = True
                Dim view = Stand.AllControls(window).OfType(Of HomeView)().Single()
                Assert.True(view.Visible)
                ' Calls made during start-up are cleared, so the check's WaitForCall and Calls see
                ' only its own commands.
                Stand.ClearCalls()
                check(DirectCast(window, MainForm), view)
            End Sub)
        AppSettings.RecoveryKeyBackupAsked = asked
        Assert.True(opened)
    End Sub

    ''' <summary>Opens the Network Information window from Home's Internet card and hands it to the check.</summary>
    Private Shared Sub InNetworkWindow(check As Action(Of NetworkInfoForm))
        InHome(
            Sub(window, view)
                Dim network = OpenNetworkWindow(view)
                Try
                    check(network)
                Finally
                    ' Closing in Finally shuts the network window even when the check throws,
                    ' before InHome lets the program end.
                    network.Close()
                End Try
            End Sub)
    End Sub

    ''' <summary>A click on the Internet card; the tools notice it shows once is dismissed.</summary>
    Private Shared Function OpenNetworkWindow(view As HomeView) As NetworkInfoForm
        ' Answering "OK" dismisses the tools notice the window shows once.
        Stand.Answering(Sub()
                            Click(view.LabelInternetStatus)
                            Pump(Function() Application.OpenForms.OfType(Of NetworkInfoForm)().Any(Function(f) f.Visible), 3000)
                            ' A condition that is never true makes Pump simply wait out its full
                            ' time. That lets the notice appear and be answered before the window
                            ' is returned.
                            Pump(Function() False, 500)
                        End Sub, Function(text) "OK")
        ' Single throws if no network window, or more than one, is open.
        Return Application.OpenForms.OfType(Of NetworkInfoForm)().Single()
    End Function

    Private Shared Sub WithServerDown(action As Action)
        ' The variable's previous value is kept, so Finally can restore it even when action
        ' throws.
        Dim server = Environment.GetEnvironmentVariable("CALSAREX_SERVER")
        ' Pointing CALSAREX_SERVER at this local address makes the site the program checks
        ' unreachable while action runs.
        Environment.SetEnvironmentVariable("CALSAREX_SERVER", "http://127.0.0.1:9")
        Try
            action()
        Finally
            Environment.SetEnvironmentVariable("CALSAREX_SERVER", server)
        End Try
    End Sub

    Private Shared Function MenuItem(view As HomeView, field As String, text As String) As ToolStripItem
        ' The context menu is a private field of HomeView, so it is read through reflection by its
        ' field name.
        Dim menu = DirectCast(GetType(HomeView).GetField(field, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), ContextMenuStrip)
        ' Items are matched on their exact text, including the "…" character, and Single throws if
        ' none or more than one match.
        Return menu.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = text)
    End Function

    Private Shared Function RowNames(list As UsageListPanel) As String()
        ' The row list is private to UsageListPanel. Reading it gives the app names in display
        ' order.
        Dim rows = DirectCast(GetType(UsageListPanel).GetField("_rows", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(list), List(Of UsageListPanel.Row))
        Return rows.Select(Function(r) r.Name).ToArray()
    End Function

#End Region

End Class
