Imports System.IO
Imports Microsoft.Win32
Imports Xunit

''' <summary>The main window's jobs (J01–J17), each from the program's start as the user runs it.</summary>
Public Class WindowJobTests
    Implements IDisposable

    Private Shared ReadOnly Config As New BriroVel.IniFile(BriroVel.AppPaths.ConfigFile)
    Private ReadOnly _served As New List(Of String)

    Public Sub New()
        ' The recovery-key offer (another job) was answered on this PC already.
        Config.WriteValue("MAIN", "RECOVERYKEYASKED", "1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each file In _served
            IO.File.Delete(file)
        Next
    End Sub

    <Fact>
    Public Sub TheTrayStartPageOpensThatSectionOnce()
        ' The tray (003) writes the page into the shared config before it starts the app.
        Config.WriteValue("MAIN", "STARTPAGE", "Alerts")
        WhileMainOpen(Sub(window) Assert.True(View(Of BriroVel.AlertsView)(window).Visible))
        Assert.Equal("", Config.ReadValue("MAIN", "STARTPAGE"))
    End Sub

    <Fact>
    Public Sub NavLabelsTellTheDaysLeftInTheirStatusColours()
        Config.WriteValue("MAIN", "WDATE", Date.Today.AddDays(10).ToShortDateString())
        Config.WriteValue("MAIN", "SUBDATE", Date.Today.AddMonths(-13).ToShortDateString())
        Config.WriteValue("MAIN", "SUBMONTHS", "12")
        Try
            WhileMainOpen(
                Sub(window)
                    ClickLabel(window.NavWarranty)
                    Assert.True(View(Of BriroVel.WarrantyView)(window).Visible)
                    Assert.Equal("Warranty (10 days left)", window.NavWarranty.Text)
                    Assert.Equal(ThemeValue("WarningText"), window.NavWarranty.ForeColor)
                    Assert.Equal("Subscription (expired)", window.NavSubscription.Text)
                    Assert.Equal(ThemeValue("DangerText"), window.NavSubscription.ForeColor)
                    ClickLabel(window.NavContactUs)
                    Assert.False(View(Of BriroVel.WarrantyView)(window).Visible)
                    Assert.True(View(Of BriroVel.ContactUsView)(window).Visible)
                End Sub)
        Finally
            Config.DeleteKey("MAIN", "WDATE")
            Config.DeleteKey("MAIN", "SUBDATE")
        End Try
    End Sub

    <Fact>
    Public Sub SearchGoesToTheChosenFeatureAndRingsIt()
        ' A Network window another test left open would be reused, without its notice.
        For Each stale As Form In Application.OpenForms.OfType(Of BriroVel.NetworkInfoForm)().ToList()
            stale.Close()
        Next
        WhileMainOpen(
            Sub(window)
                Dim box = View(Of BriroVel.SearchBox)(window)
                Dim input = Stand.AllControls(box).OfType(Of TextBox)().Single()
                input.Text = "defrag"
                Assert.True(box.ResultsList.Visible)
                Assert.Equal("Defragment", box.ResultsList.Items(0))
                PressKeyIn(input, Keys.Enter)
                Dim upkeep = View(Of BriroVel.SystemUpkeepView)(window)
                Assert.True(upkeep.Visible)
                Assert.True(Pump(Function() window.Controls.OfType(Of Panel)().Any(Function(p) Not p.Enabled AndAlso p.BackColor = CType(ThemeValue("Accent"), Color))))

                ' A Network Information row opens the Network window at that item's page.
                input.Text = "reset winsock"
                Assert.StartsWith("IXRORIO | Network Tools", Stand.Answering(Sub() PressKeyIn(input, Keys.Enter)).Single())
                Dim network = Application.OpenForms.OfType(Of BriroVel.NetworkInfoForm)().Single()
                Assert.Equal(2, network.Tabs.SelectedIndex)
                network.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub DarkModeRestylesTheWindowAndIsSaved()
        Config.WriteValue("MAIN", "DARKMODE", "OFF")
        WhileMainOpen(
            Sub(window)
                window.MenuOptionsDarkMode.PerformClick()
                Assert.Equal("ON", Config.ReadValue("MAIN", "DARKMODE"))
                Assert.Equal(ThemeValue("WindowBack"), View(Of BriroVel.HomeView)(window).BackColor)
                Assert.True(CBool(ThemeValue("IsDark")))
                window.MenuOptionsDarkMode.PerformClick()
                Assert.Equal("OFF", Config.ReadValue("MAIN", "DARKMODE"))
                Assert.False(CBool(ThemeValue("IsDark")))
            End Sub)
    End Sub

    <Fact>
    Public Sub StartWithWindowsTogglesTheRunValueAndItsCheck()
        WhileMainOpen(
            Sub(window)
                Dim before = BriroVel.SystemToolsService.IsAutorunEnabled()
                window.MenuOptionsAutorun.PerformClick()
                Assert.NotEqual(before, RunValue() IsNot Nothing)
                Assert.Equal(Not before, window.MenuOptionsAutorun.Checked)
                window.MenuOptionsAutorun.PerformClick()
                Assert.Equal(before, RunValue() IsNot Nothing)
                Assert.Equal(before, window.MenuOptionsAutorun.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenErrorLogShowsTheLogInNotepadOrSaysThereIsNone()
        Dim log = BriroVel.CrashLog.CrashLogPath
        File.Delete(log)
        WhileMainOpen(
            Sub(window)
                Dim seen = Stand.Answering(Sub() window.MenuHelpCrashLog.PerformClick(), Function(text) "OK")
                Assert.Contains("No errors have been recorded", seen.Single())
                File.WriteAllText(log, "an error")
                Stand.ClearCalls()
                window.MenuHelpCrashLog.PerformClick()
                Assert.NotNull(Stand.WaitForCall("notepad " & log))
            End Sub)
        File.Delete(log)
    End Sub

    <Fact>
    Public Sub TheHeaderLinkOpensTheShopSite()
        WhileMainOpen(
            Sub(window)
                Stand.ClearCalls()
                window.LinkWebsite.GetType().GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(window.LinkWebsite, {New LinkLabelLinkClickedEventArgs(window.LinkWebsite.Links(0))})
                Assert.NotNull(Stand.WaitForCall("explorer https://www.valdetia.example/"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitSavesTheSizeAndRemovesTheDownloadFolder()
        Dim downloads = BriroVel.SoftwareUpdaterService.DownloadFolder
        WhileMainOpen(
            Sub(window)
                Directory.CreateDirectory(downloads)
                window.WindowState = FormWindowState.Normal
                window.Size = New Size(900, 640)
                ' The cards keep their heights and the page scrolls to them.
                Dim home = View(Of BriroVel.HomeView)(window)
                Assert.True(Pump(Function() home.RootLayout.Height > home.ClientSize.Height))
                Assert.True(home.VerticalScroll.Visible)
                window.MenuFileExit.PerformClick()
                Assert.True(window.IsDisposed OrElse Not window.Visible)
            End Sub)
        Assert.Equal("900", Config.ReadValue("MAIN", "WINDOWWIDTH"))
        Assert.Equal("640", Config.ReadValue("MAIN", "WINDOWHEIGHT"))
        Assert.False(Directory.Exists(downloads))
    End Sub

    <Fact>
    Public Sub WithoutAdministratorRightsARestartAsAdministratorIsOffered()
        For Each choice In {"No", "Yes"}
            Dim closedItself = False
            Dim seen = Stand.Answering(Sub() closedItself = WithoutAdministratorRights(Function() RunMain(8)),
                                       Function(text) If(text.Contains("administrative privileges"), choice, Nothing))
            Assert.Contains(seen, Function(text) text.Contains("Would you like to restart BriroVel with administrative privileges?"))
            ' Yes starts the elevated copy and closes this one; No goes on.
            Assert.Equal(choice = "Yes", closedItself)
        Next
    End Sub

    <Fact>
    Public Sub AltPMarksEveryUpkeepTaskDoneToday()
        For Each key In {"MSUD", "SOFTWAREUPGRADE", "CLEANER", "MSSTORE", "DEFRAG", "SECURITY"}
            Config.DeleteKey("MAIN", key)
        Next
        WhileMainOpen(
            Sub(window)
                PressKey(window, Keys.Alt Or Keys.P)
                Dim upkeep = View(Of BriroVel.SystemUpkeepView)(window)
                Assert.True(upkeep.Visible)
                For Each key In {"MSUD", "SOFTWAREUPGRADE", "CLEANER", "MSSTORE", "DEFRAG", "SECURITY"}
                    Assert.Equal(Date.Today, BriroVel.AppSettings.GetUpkeepLastRun(key).Value)
                Next
                Assert.Contains("Last Run: Today", Stand.AllText(upkeep))
            End Sub)
    End Sub

    <Fact>
    Public Sub AfterAPreSetTheNextStartOpensTheSetupWizardInstead()
        ' The wizard's own code is loaded before its file makes way for the stand-in.
        Reflection.Assembly.Load("IxmeRio")
        Config.WriteValue("MAIN", "OOBEPENDING", "ON")
        Stand.ClearCalls()
        Using StandInBeside("IxmeRio.exe")
            Assert.True(RunMain(10))
            Assert.NotNull(Stand.WaitForCall("IxmeRio"))
            Assert.False(RunMain(3))
        End Using
    End Sub

    <Fact>
    Public Sub ANewerReleaseIsDownloadedAndUpdateNowRunsIt()
        ServeNewerRelease()
        Stand.ClearCalls()
        Dim closedItself = False
        Dim seen = Stand.Answering(Sub() closedItself = RunMain(20), Function(text) ChooseCard("Update Now"))
        Assert.True(closedItself)
        Assert.Contains("Calsarex Computers has released a new version", seen.Single())
        Assert.NotNull(Stand.WaitForCall("SetupIXRORIO /silent /LAUNCH=1"))
    End Sub

    <Fact>
    Public Sub AnUpdateLeftForLaterRunsAtTheNextStart()
        ServeNewerRelease()
        Stand.ClearCalls()
        Dim seen = Stand.Answering(
            Sub() RunMain(5),
            Function(text) If(text.Contains("Install When IXRORIO Next Opens"), ChooseCard("Install When IXRORIO Next Opens"), "OK"))
        Assert.Contains("The update will install the next time", seen.Last())
        Assert.DoesNotContain(Stand.Calls(), Function(c) c.StartsWith("SetupIXRORIO"))
        ' The next start runs the parked installer and closes.
        Process.Start("chmod", "+x """ & Config.ReadValue("MAIN", "PENDINGUPDATE") & """").WaitForExit()
        Assert.True(RunMain(10))
        Assert.NotNull(Stand.WaitForCall("SetupIXRORIO /silent /LAUNCH=1"))
        Assert.Equal("", Config.ReadValue("MAIN", "PENDINGUPDATE"))
    End Sub

    <Fact>
    Public Sub ACancelledUpdateRemovesItsDownload()
        ServeNewerRelease()
        Dim seen = Stand.Answering(Sub() RunMain(4), Function(text) "Cancel")
        Assert.Contains("Calsarex Computers has released a new version", seen.Single())
        Assert.False(Directory.Exists(BriroVel.SystemToolsService.ReleaseDownloadFolder))
        Assert.Equal("", Config.ReadValue("MAIN", "PENDINGUPDATE"))
    End Sub

    <Fact>
    Public Sub ANewAlertTurnsAlertsRedUntilRightClicked()
        Config.WriteValue("MAIN", "MESSAGERELEASE", "Alert seen")
        Serve("downloads.example/download/ixrorio/ixrorio13/messagerelease.txt", "Alert posted")
        WhileMainOpen(
            Sub(window)
                Assert.True(Pump(Function() window.NavAlerts.ForeColor = CType(ThemeValue("DangerText"), Color)))
                Dim rightClick As New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)
                GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(window.NavAlerts, {rightClick})
                ClickLabel(window.NavAlerts)
                Assert.NotEqual(ThemeValue("DangerText"), window.NavAlerts.ForeColor)
                Assert.Equal("Alert posted", Config.ReadValue("MAIN", "MESSAGERELEASE"))
                Assert.Empty(Stand.AllControls(window).OfType(Of BriroVel.AlertsView)())
            End Sub)
    End Sub

    <Fact>
    Public Sub TheSoftwareDatabaseFollowsTheServerAndRefusesAFileWithoutItsVersion()
        File.WriteAllText(BriroVel.AppPaths.ServerDataFile, "[MAIN]" & vbCrLf & "VERSION23=23.01.01" & vbCrLf)
        Serve("downloads.example/download/ixrorio/ixrorio23/IXRORIOData.ini", "[MAIN]" & vbCrLf & "VERSION23=23.12.24" & vbCrLf & "SERVERUPDATE.TXT=12/24/2026" & vbCrLf)
        WhileMainOpen(Sub(window) Assert.True(Pump(Function() File.ReadAllText(BriroVel.AppPaths.ServerDataFile).Contains("VERSION23=23.12.24"))))
        Serve("downloads.example/download/ixrorio/ixrorio23/IXRORIOData.ini", "[MAIN]" & vbCrLf & "TECH2=Nobody" & vbCrLf)
        RunMain(3)
        Assert.Contains("VERSION23=23.12.24", File.ReadAllText(BriroVel.AppPaths.ServerDataFile))
    End Sub

    <Fact>
    Public Sub TheHeartbeatPostsASignedOpenAndCloseUnlessTurnedOff()
        Dim pings = Path.Combine(Stand.DataFolder, "pings.log")
        File.Delete(pings)
        Dim id = BriroVel.AppSettings.InstallId
        ' A "closed" from an earlier window may still land first; this run's pings start at "open".
        Dim sent = Function() If(File.Exists(pings), File.ReadAllLines(pings).SkipWhile(Function(line) Not line.StartsWith("open ")).ToArray(), {})
        RunMain(2)
        Assert.True(Pump(Function() sent().Length = 2))
        Assert.StartsWith("open id=" & id & " version=23.00.0826 build=32 ", sent()(0))
        Assert.StartsWith("closed id=" & id, sent()(1))
        Assert.All(sent(), Sub(line) Assert.EndsWith(" signed", line))

        Config.WriteValue("MAIN", "USAGEHEARTBEAT", "0")
        File.Delete(pings)
        Try
            RunMain(2)
            Pump(Function() False, 1000)
            Assert.False(File.Exists(pings))
        Finally
            Config.DeleteKey("MAIN", "USAGEHEARTBEAT")
        End Try
    End Sub

    <Fact>
    Public Sub TheAnniversaryBadgeShowsInTheFoundingMonthOncePerYear()
        ' tests/run runs this once more on a clock set to August.
        Config.DeleteKey("MAIN", "ANNIVERSARYSEEN")
        WhileMainOpen(
            Sub(window)
                Dim badges = Stand.AllControls(window).OfType(Of BriroVel.AnniversaryBadge)().ToList()
                Assert.Equal(Date.Today.Month = 8, badges.Any())
                ' Its X, in the top right corner, puts it away for the year.
                For Each badge In badges
                    GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                        Invoke(badge, {New MouseEventArgs(MouseButtons.Left, 1, badge.Width - 18, 18, 0)})
                    Assert.True(badge.IsDisposed)
                Next
            End Sub)
        WhileMainOpen(Sub(window) Assert.Empty(Stand.AllControls(window).OfType(Of BriroVel.AnniversaryBadge)()))
    End Sub

    <Fact>
    Public Sub AMissingDesktopIsReportedAndItsFixTried()
        Dim missing = Path.Combine(Path.GetTempPath(), "no-desktop-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", missing)
        Try
            Dim seen = Stand.Answering(
                Sub() RunMain(3),
                Function(text) If(text.Contains("Would you like this fixed now?"), "Yes", "OK"))
            Assert.Contains("This PC cannot save to the desktop.", seen(0))
            Assert.Contains(missing & vbCrLf & vbCrLf & "and that folder does not exist", seen(0))
            ' Re-pointing the desktop is shell32's work, which this system lacks.
            Assert.Contains("The desktop location could not be changed.", seen(1))
        Finally
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ARepairCutShortByARestartReopensOnce()
        Config.WriteValue("MAIN", "DISMREBOOT", "1")
        Config.WriteValue("MAIN", "WINGETREBOOT", "1")
        Dim seen = Stand.Answering(Sub() RunMain(2),
                                   Function(text) If(text.Contains("DISM"), "Close", "No"))
        Assert.StartsWith("IXRORIO | DISM", seen(0))
        Assert.Contains("Continue updating apps with WinGet?", seen(1))
        Assert.DoesNotContain(Stand.Answering(Sub() RunMain(2)), Function(text) text.Contains("DISM") OrElse text.Contains("WinGet"))
    End Sub

    ' ----- helpers -----

    ''' <summary>Program.Main as the user starts it; the check gets the main window while it is open.</summary>
    Private Shared Sub WhileMainOpen(check As Action(Of BriroVel.MainForm), Optional args As String() = Nothing)
        Dim opened = False
        NewRun()
        Stand.WhileOpen(Sub() BriroVel.Program.Main(If(args, New String() {})),
                        Sub(window)
                            opened = True
                            check(DirectCast(window, BriroVel.MainForm))
                        End Sub)
        Assert.True(opened)
    End Sub

    ''' <summary>
    ''' Program.Main as the user starts it, left to run for the seconds given (start-up work and its
    ''' dialogs); then its window is closed as the user would. True when it closed itself before.
    ''' </summary>
    Private Shared Function RunMain(seconds As Integer) As Boolean
        NewRun()
        Dim closedByUser = False
        Dim until = DateTime.UtcNow.AddSeconds(seconds)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    If DateTime.UtcNow < until Then Return
                    ' A dialog still open (one the caller did not expect) is closed first.
                    Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                    If dialog IsNot Nothing Then
                        dialog.Close()
                        Return
                    End If
                    timer.Stop()
                    closedByUser = True
                    Application.OpenForms.OfType(Of BriroVel.MainForm)().Single(Function(f) Not known.Contains(f)).Close()
                End Sub
            timer.Start()
            BriroVel.Program.Main({})
        End Using
        ' A window that closed itself during its load stays listed under Mono; the next start must not find it.
        For Each window In Application.OpenForms.OfType(Of BriroVel.MainForm)().Where(Function(f) Not known.Contains(f)).ToList()
            window.Dispose()
        Next
        Return Not closedByUser
    End Function

    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function seteuid(user As UInteger) As Integer
    End Function

    ''' <summary>
    ''' The start as a user without administrator rights (Mono counts root, who runs the tests, as
    ''' one) until its window first waits for input, by when it has asked who runs it.
    ''' </summary>
    Private Shared Function WithoutAdministratorRights(start As Func(Of Boolean)) As Boolean
        ' The display is opened while the test's own rights still stand. The desktop is one that user
        ' can save to, or the start would stop first to warn that it can't.
        Dim screen = SystemInformation.WorkingArea
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Path.GetTempPath())
        Using timer As New Timer With {.Interval = 1}
            AddHandler timer.Tick, Sub()
                                       timer.Stop()
                                       seteuid(0)
                                   End Sub
            timer.Start()
            Assert.Equal(0, seteuid(65534))
            Try
                Return start()
            Finally
                seteuid(0)
                Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)
            End Try
        End Using
    End Function

    ''' <summary>Each start is a new run of the program: what it does once per run is due again.</summary>
    Private Shared Sub NewRun()
        For Each once In {"ReleaseUpdateFlow._autoRunDone", "DesktopWatch._told"}
            Dim parts = once.Split("."c)
            GetType(BriroVel.MainForm).Assembly.GetType("BriroVel." & parts(0)).GetField(parts(1), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, False)
        Next
    End Sub

    Private Shared Function View(Of T As Control)(window As Form) As T
        Return Stand.AllControls(window).OfType(Of T)().Single()
    End Function

    ''' <summary>A mouse click on a label (labels have no PerformClick).</summary>
    Private Shared Sub ClickLabel(label As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(label, {EventArgs.Empty})
    End Sub

    ''' <summary>A key pressed in the window, as WinForms hands it to the window's command keys.</summary>
    Private Shared Sub PressKey(window As Form, keyData As Keys)
        Dim msg = Message.Create(window.Handle, &H104, New IntPtr(keyData And Keys.KeyCode), IntPtr.Zero)
        GetType(Form).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(window, {msg, keyData})
    End Sub

    ''' <summary>A key pressed in a focused field.</summary>
    Private Shared Sub PressKeyIn(field As Control, keyData As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(field, {New KeyEventArgs(keyData)})
    End Sub

    ''' <summary>The server stand-in's answer for one address (https://host/path), until the test ends.</summary>
    Private Sub Serve(address As String, text As String)
        Dim file = Path.Combine(Stand.DataFolder, "www", address)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        _served.Add(file)
    End Sub

    ''' <summary>A release build above this one on the update server, and none parked yet.</summary>
    Private Sub ServeNewerRelease()
        Serve("www.ixrorio-updates.example/download/ixrorio/ixrorio23/version23.txt", (BriroVel.AppInfo.BuildNumber + 1).ToString())
        Config.WriteValue("MAIN", "PENDINGUPDATE", "")
    End Sub

    ''' <summary>Clicks a choice card of the open update dialog; Nothing leaves the rest to the caller.</summary>
    Private Shared Function ChooseCard(title As String) As String
        Dim dialog = Application.OpenForms.OfType(Of BriroVel.UpdateWhenForm)().Single()
        ' Windows runs a downloaded program; here the download needs its execute bit.
        Process.Start("chmod", "+x """ & Path.Combine(BriroVel.SystemToolsService.ReleaseDownloadFolder, "SetupIXRORIO.exe") & """").WaitForExit()
        ClickLabel(Stand.Find(Of Label)(dialog, title))
        Return Nothing
    End Function

    ''' <summary>A value of the theme in force (the suite's ThemeManager is the setup wizard's, not visible here).</summary>
    Private Shared Function ThemeValue(name As String) As Object
        Dim current = Type.GetType("IxmeRio.ThemeManager, IxmeRio").GetProperty("Current", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Return current.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(current)
    End Function

    Private Shared Function RunValue() As Object
        Using key = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
            Return key?.GetValue("Calsarex Computers Support")
        End Using
    End Function

End Class
