Imports System.IO
Imports System.Reflection
Imports Xunit
Imports BriroVel

''' <summary>The jobs of the ObteRia, Alerts, Subscription, Warranty, Computer Services, Contact Us and Notes sections.</summary>
Public Class SectionJobTests

    ''' <summary>
    ''' xUnit makes a fresh instance for each test, so this write happens before every test, ahead
    ''' of the program start in InSection.
    ''' </summary>
    Public Sub New()
        ' The recovery-key offer (a job of its own) was answered on this PC already.
        Call New BriroVel.IniFile(BriroVel.AppPaths.ConfigFile).WriteValue("MAIN", "RECOVERYKEYASKED", "1")
    End Sub

    ''' <summary>
    ''' One reader and writer of the settings file shared by all tests; tests remove the keys they
    ''' set so others start from the same state.
    ''' </summary>
    Private Shared ReadOnly Config As New IniFile(AppPaths.ConfigFile)

#Region "ObteRia"

    <Fact>
    Public Sub ObteRiaStartsTheClientAndEndsWithIt()
        ' An empty shortcut is enough, since only whether the file exists is checked when the
        ' session ends.
        Dim shortcut = PlaceShortcut()
        ' A process under the client's name plus a copy beside the program; both are disposed when
        ' the Using block ends.
        Using client = RunningClient("ObteRia SOS"), place = StandInBeside("ObteRia SOS.exe")
            InSection("NavObteRia",
                Sub(window As MainForm, view As ObteRiaView)
                    ' The technician picker is answered with a button text and every other prompt
                    ' with "OK"; the wait ends once the client has been started.
                    Dim seen = Stand.Answering(
                        Sub()
                            view.ButtonOpenRemote.PerformClick()
                            Pump(Function() Stand.Calls().Any(Function(c) c.StartsWith("ObteRia SOS ")))
                        End Sub,
                        Function(text) If(text.Contains("Which technician"), "Alex (Tech 1)", "OK"))
                    Assert.Contains(seen, Function(t) t.Contains("do not share any sensitive information"))
                    Assert.True(view.LabelSessionStatus.Visible)
                    Assert.Equal("Remote session active", view.LabelSessionStatus.Text)
                    Assert.True(view.ButtonEndSession.Visible)

                    ' The client closes: the next poll ends the session.
                    client.Kill()
                    ' Ending is seen on the next poll after the client is gone, within 6 seconds.
                    Assert.True(Pump(Function() Not view.ButtonEndSession.Visible, 6000))
                    Assert.False(view.LabelSessionStatus.Visible)
                    Assert.False(File.Exists(shortcut))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ObteRiaOfflineOrWithoutClientSaysSo()
        InSection("NavObteRia",
            Sub(window As MainForm, view As ObteRiaView)
                ' Saved and restored in the Finally so later tests reach the server again.
                Dim server = Environment.GetEnvironmentVariable("CALSAREX_SERVER")
                ' An unreachable local address, so the connection check fails.
                Environment.SetEnvironmentVariable("CALSAREX_SERVER", "http://127.0.0.1:9")
                Try
                    ' ClickAndWait returns once the button is enabled again, which marks the end
                    ' of the attempt.
                    Dim offline = ClickAndWait(view.ButtonOpenRemote, Function() view.ButtonOpenRemote.Enabled, Function(text) "OK")
                    Assert.Contains(offline, Function(t) t.Contains("ObteRia requires an internet connection."))
                    Assert.DoesNotContain(offline, Function(t) t.Contains("Which technician"))
                Finally
                    Environment.SetEnvironmentVariable("CALSAREX_SERVER", server)
                End Try

                ' The second technician is picked and the not-found question answered Yes; the
                ' missing notice names the SOS_T client, and the wait ends on an explorer
                ' shell:AppsFolder call.
                Dim missing = ClickAndWait(view.ButtonOpenRemote, Function() Stand.Calls().Any(Function(c) c.StartsWith("explorer shell:AppsFolder")),
                    Function(text) If(text.Contains("Which technician"), Tech2(text), If(text.Contains("not found"), "Yes", "OK")))
                Assert.Contains(missing, Function(t) t.Contains("ObteRia SOS_T.exe was not found on this computer."))
            End Sub)
    End Sub

    <Fact>
    Public Sub QuickAssistStarts()
        InSection("NavObteRia",
            Sub(window As MainForm, view As ObteRiaView)
                Dim seen = Stand.Answering(Sub() view.ButtonQuickAssist.PerformClick(), Function(text) "OK")
                Assert.Contains(seen, Function(t) t.Contains("do not share any sensitive information"))
                ' WaitForCall matches by prefix and returns the whole command line, so the full
                ' value can be compared.
                Assert.Equal("explorer shell:AppsFolder\MicrosoftCorporationII.QuickAssist_8wekyb3d8bbwe!App", Stand.WaitForCall("explorer shell:"))
            End Sub)
    End Sub

    <Fact>
    Public Sub WebRemotePageOpens()
        InSection("NavObteRia",
            Sub(window As MainForm, view As ObteRiaView)
                view.ButtonRemoteWebsite.PerformClick()
                Assert.NotNull(Stand.WaitForCall("explorer https://www.helpdesk-shop.example/#remote"))
            End Sub)
    End Sub

    <Fact>
    Public Sub EndSessionEndsTheRemoteProcesses()
        Dim shortcut = PlaceShortcut()
        Using client = RunningClient("ObteRia SOS_T"), place = StandInBeside("ObteRia SOS_T.exe")
            InSection("NavObteRia",
                Sub(window As MainForm, view As ObteRiaView)
                    ' The wait ends once End Session shows, that is, once the session is active.
                    Stand.Answering(Sub()
                                        view.ButtonOpenRemote.PerformClick()
                                        Pump(Function() view.ButtonEndSession.Visible)
                                    End Sub,
                                    Function(text) If(text.Contains("Which technician"), Tech2(text), "OK"))
                    ' The confirmation is answered Yes so the session really ends.
                    Dim seen = Stand.Answering(Sub() view.ButtonEndSession.PerformClick(), Function(text) "Yes")
                    Assert.Contains(seen, Function(t) t.Contains("End the current remote session?"))
                    ' Ending the session stops the running client process within 5 seconds.
                    Assert.True(client.WaitForExit(5000))
                    Assert.False(File.Exists(shortcut))
                    Assert.False(view.ButtonEndSession.Visible)
                End Sub)
        End Using
    End Sub

#End Region

#Region "Alerts"

    <Fact>
    Public Sub AlertsShowANewAlertAndReadingClearsIt()
        ' The stored marker differs from the published one, which is what counts as a new alert.
        Config.WriteValue("MAIN", "MESSAGERELEASE", "alert-1")
        Using marker = Published("alert-2")
            InSection("NavAlerts",
                Sub(window As MainForm, view As AlertsView)
                    ' Find locates the nav entry by its text.
                    Dim nav = Stand.Find(Of NavLabel)(window, "Alerts")
                    Assert.True(Pump(Function() view.LabelAlertsState.Text = "A new alert has been posted."))
                    Assert.True(Pump(Function() IsRed(nav.ForeColor)))

                    view.ButtonReadAlerts.PerformClick()
                    ' Reading opens the alerts page and stores the published marker, so the alert
                    ' counts as seen.
                    Assert.NotNull(Stand.WaitForCall("explorer https://www.support-portal.example/download/ixrorio/alerts.html"))
                    Assert.Equal("No new alerts.", view.LabelAlertsState.Text)
                    Assert.True(Pump(Function() Not IsRed(nav.ForeColor)))
                    Assert.Equal("alert-2", Config.ReadValue("MAIN", "MESSAGERELEASE", ""))
                End Sub)
        End Using
        ' Removed so the next alerts test sets its own marker.
        Config.DeleteKey("MAIN", "MESSAGERELEASE")
    End Sub

    <Fact>
    Public Sub AlertsSeenOrUncheckableSaySo()
        ' The stored marker equals the published one, so nothing is new.
        Config.WriteValue("MAIN", "MESSAGERELEASE", "alert-2")
        Using marker = Published("alert-2")
            InSection("NavAlerts",
                Sub(window As MainForm, view As AlertsView)
                    Assert.True(Pump(Function() view.LabelAlertsState.Text = "No new alerts."))
                End Sub)
        End Using
        Dim server = Environment.GetEnvironmentVariable("CALSAREX_SERVER")
        ' With the server unreachable the check cannot finish, which must show a message of its
        ' own rather than "No new alerts".
        Environment.SetEnvironmentVariable("CALSAREX_SERVER", "http://127.0.0.1:9")
        Try
            InSection("NavAlerts",
                Sub(window As MainForm, view As AlertsView)
                    Assert.True(Pump(Function() view.LabelAlertsState.Text = "Alerts could not be checked right now."))
                End Sub)
        Finally
            Environment.SetEnvironmentVariable("CALSAREX_SERVER", server)
            Config.DeleteKey("MAIN", "MESSAGERELEASE")
        End Try
    End Sub

#End Region

#Region "Subscription"

    <Fact>
    Public Sub SubscriptionActivatesRenewsAndClears()
        ' No start date means "Not activated"; the term is set to 12 months.
        Config.DeleteKey("MAIN", "SUBDATE")
        Config.WriteValue("MAIN", "SUBMONTHS", "12")
        InSection("NavSubscription",
            Sub(window As MainForm, view As SubscriptionView)
                Dim nav = Stand.Find(Of NavLabel)(window, "Subscription")
                Dim pill = Stand.AllControls(view).OfType(Of StatusPill)().Single()
                Assert.Equal("Not activated", pill.Text)

                Click(PillNamed(view, "Activate today"))
                ' Counted calendar days to the same date 12 months on: 365, or 366 when a February
                ' 29 falls in between.
                Dim days = (Date.Today.AddMonths(12) - Date.Today).Days
                Assert.Equal("Active", pill.Text)
                Assert.Contains("Renews " & Date.Today.AddMonths(12).ToString("MMMM d, yyyy") & " — " & days & " days from now.", Stand.AllText(view))
                Assert.Equal("Subscription (" & days & " days left)", nav.Text)

                ' Changing the term rewrites SUBMONTHS and recounts from the same start date.
                Click(PillNamed(view, "6 months"))
                Assert.Equal("6", Config.ReadValue("MAIN", "SUBMONTHS", ""))
                Assert.Equal("Subscription (" & (Date.Today.AddMonths(6) - Date.Today).Days & " days left)", nav.Text)
                Click(PillNamed(view, "12 months"))
                Assert.Equal("12", Config.ReadValue("MAIN", "SUBMONTHS", ""))

                ' Clear empties the start date and returns the status and nav text to their unset
                ' forms.
                Click(PillNamed(view, "Clear"))
                Assert.Equal("Not activated", pill.Text)
                Assert.Equal("Subscription", nav.Text)
                Assert.Equal("", Config.ReadValue("MAIN", "SUBDATE", ""))
            End Sub)
    End Sub

    <Fact>
    Public Sub SubscriptionTakesATypedOrPickedDateAndRefusesABadOne()
        Config.DeleteKey("MAIN", "SUBDATE")
        Config.WriteValue("MAIN", "SUBMONTHS", "12")
        InSection("NavSubscription",
            Sub(window As MainForm, view As SubscriptionView)
                Dim box = Stand.AllControls(view).OfType(Of TextBox)().Single()
                Dim pill = Stand.AllControls(view).OfType(Of StatusPill)().Single()
                ' Started 13 months ago on a 12-month term, so it ended about a month ago.
                Dim started = Date.Today.AddMonths(-13)
                Type(box, started.ToShortDateString())
                Assert.Equal("Expired", pill.Text)
                Assert.Contains("Expired " & started.AddMonths(12).ToString("MMMM d, yyyy") & ". Contact Calsarex Computers to renew.", Stand.AllText(view))
                ' Find succeeds only if the nav entry's text has changed to the expired form.
                Assert.Equal("Subscription (expired)", Stand.Find(Of NavLabel)(window, "Subscription (expired)").Text)

                ' Month 31 cannot be parsed, so the stored date stays the one typed before.
                Type(box, "31/31/2020")
                Assert.Equal(started.ToShortDateString(), Config.ReadValue("MAIN", "SUBDATE", ""))

                Click(PillNamed(view, "Pick a date"))
                Dim picked = Date.Today.AddDays(-3)
                ' The calendar, from a private field, gets its date-selected event raised
                ' directly, as a pick on it would.
                Invoke(FindCalendar(view), "OnDateSelected", New DateRangeEventArgs(picked, picked))
                Assert.Equal(picked.ToShortDateString(), Config.ReadValue("MAIN", "SUBDATE", ""))
                ' Three days ago on a 12-month term is still active.
                Assert.Equal("Active", pill.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExpiredSubscriptionContactsTheShop()
        ' Started exactly 12 months ago on a 12-month term, so it ends today.
        Config.WriteValue("MAIN", "SUBDATE", Date.Today.AddMonths(-12).ToShortDateString())
        Config.WriteValue("MAIN", "SUBMONTHS", "12")
        InSection("NavSubscription",
            Sub(window As MainForm, view As SubscriptionView)
                Assert.Contains("Expired today", Stand.AllText(view))
                ' The contact pill switches sections: Contact Us shows and this view hides.
                Click(PillNamed(view, "Contact Calsarex Computers"))
                Assert.True(Stand.AllControls(window).OfType(Of ContactUsView)().Single().Visible)
                Assert.False(view.Visible)
            End Sub)
        Config.DeleteKey("MAIN", "SUBDATE")
    End Sub

    <Fact>
    Public Sub RemoteSetupAsksThenOpensItsPage()
        InSection("NavSubscription",
            Sub(window As MainForm, view As SubscriptionView)
                ' Answering No must open nothing; the second click answers Yes and opens the page.
                Dim seen = Stand.Answering(Sub() Click(PillNamed(view, "Setup Remote Connection")), Function(text) "No")
                Assert.Contains(seen, Function(t) t.Contains("Are you a Calsarex Computers technician?"))
                Assert.DoesNotContain(Stand.Calls(), Function(c) c.Contains("#remote"))
                Stand.Answering(Sub() Click(PillNamed(view, "Setup Remote Connection")), Function(text) "Yes")
                Assert.NotNull(Stand.WaitForCall("explorer https://www.valdetia.com/#remote"))
            End Sub)
    End Sub

#End Region

#Region "Warranty"

    <Fact>
    Public Sub WarrantyDateSavesAndTheGaugeFollows()
        ' No stored date means the status reads "Not tracked".
        Config.DeleteKey("MAIN", "WDATE")
        InSection("NavWarranty",
            Sub(window As MainForm, view As WarrantyView)
                Dim nav = Stand.Find(Of NavLabel)(window, "Warranty")
                Assert.Equal("Not tracked", view.PillStatus.Text)

                ' Typed as MM/dd/yyyy; Save stores it in the short date format of the current
                ' culture.
                view.TextWarrantyDate.Text = Date.Today.AddDays(100).ToString("MM/dd/yyyy")
                Click(view.ButtonSaveWarranty)
                Assert.Equal(Date.Today.AddDays(100).ToShortDateString(), Config.ReadValue("MAIN", "WDATE", ""))
                Assert.Equal("Covered", view.PillStatus.Text)
                Assert.Equal("Warranty (100 days left)", nav.Text)
                ' RingColour samples the gauge's ring; while covered it is greener than red, and
                ' the nav text takes the same colour.
                Dim covered = RingColour(view.GaugeDays)
                Assert.True(covered.G > covered.R)
                Assert.Equal(covered.ToArgb(), nav.ForeColor.ToArgb())

                ' A chip only fills the box with a date 30 days out; Enter in the box then saves
                ' it, as Save does.
                Click(view.ChipDays30)
                Assert.Equal(Date.Today.AddDays(30).ToString("MM/dd/yyyy"), view.TextWarrantyDate.Text)
                Invoke(view.TextWarrantyDate, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.Equal("Expiring soon", view.PillStatus.Text)
                Assert.Equal("Warranty (30 days left)", nav.Text)
                ' Moving into the expiring-soon range changes the ring colour, and the nav text
                ' follows it.
                Assert.NotEqual(covered, RingColour(view.GaugeDays))
                Assert.Equal(RingColour(view.GaugeDays).ToArgb(), nav.ForeColor.ToArgb())

                ' Clearing asks first; Yes removes the stored date.
                Dim seen = Stand.Answering(Sub() Click(view.ButtonClearDate), Function(text) "Yes")
                Assert.Contains(seen, Function(t) t.Contains("Clear the saved warranty date?"))
                Assert.Equal("", Config.ReadValue("MAIN", "WDATE", ""))
                Assert.Equal("Not tracked", view.PillStatus.Text)
                Assert.Equal("Warranty", nav.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub WarrantyLastDayExpiredPickedAndBadDates()
        Config.DeleteKey("MAIN", "WDATE")
        InSection("NavWarranty",
            Sub(window As MainForm, view As WarrantyView)
                Dim nav = Stand.Find(Of NavLabel)(window, "Warranty")
                ' Picking today on the calendar fills the box, and Save stores it.
                Click(view.ButtonPickDate)
                Invoke(FindCalendar(view), "OnDateSelected", New DateRangeEventArgs(Date.Today, Date.Today))
                Click(view.ButtonSaveWarranty)
                ' A date of today reads "Last day", not "Expired".
                Assert.Equal("Last day", view.PillStatus.Text)
                Assert.Equal("Warranty (expires today)", nav.Text)

                ' Two days past reads "Expired", and the nav text turns red.
                view.TextWarrantyDate.Text = Date.Today.AddDays(-2).ToString("MM/dd/yyyy")
                Click(view.ButtonSaveWarranty)
                Assert.Equal("Expired", view.PillStatus.Text)
                Assert.Equal("Warranty (expired)", nav.Text)
                Assert.True(IsRed(nav.ForeColor))
                Assert.Equal(RingColour(view.GaugeDays).ToArgb(), nav.ForeColor.ToArgb())

                ' Month 13 is refused with a format message, and the date stored before is kept.
                view.TextWarrantyDate.Text = "13/45/2020"
                Dim seen = Stand.Answering(Sub() Click(view.ButtonSaveWarranty), Function(text) "OK")
                Assert.Contains(seen, Function(t) t.Contains("Enter the warranty expiration date as MM/DD/YYYY"))
                Assert.Equal(Date.Today.AddDays(-2).ToShortDateString(), Config.ReadValue("MAIN", "WDATE", ""))
            End Sub)
        Config.DeleteKey("MAIN", "WDATE")
    End Sub

#End Region

    <Fact>
    Public Sub ComputerServicesShowsItsSixCards()
        InSection("NavComputerServices",
            Sub(window As MainForm, view As ComputerServicesView)
                Dim text = Stand.AllText(view)
                For Each heading In {"Desktops and Laptops", "Computer Repair", "Computer Setup", "Components", "Computer Upgrades", "Data Backup"}
                    Assert.Contains(heading, text)
                Next
                ' Only visible cards with a nonzero height and at least one bullet label are
                ' counted, and there must be six.
                Assert.Equal(6, Stand.AllControls(view).OfType(Of CardPanel)().Count(Function(c) c.Visible AndAlso c.Height > 0 AndAlso c.Controls.OfType(Of BulletLabel)().Any()))
                ' A card's glyph is one of the properties the forms designer lists and writes.
                Assert.NotNull(ComponentModel.TypeDescriptor.GetProperties(GetType(ServiceIcon))("Glyph"))
            End Sub)
    End Sub

#Region "Contact Us"

    <Fact>
    Public Sub ContactTilesCopyAndOpen()
        InSection("NavContactUs",
            Sub(window As MainForm, view As ContactUsView)
                ' The clipboard is set to "-" first, so the phone check cannot pass on text left
                ' from earlier.
                Clipboard.SetText("-")
                ' Tap raises a left-button release, which is what a tile acts on.
                Tap(view.TilePhone)
                Assert.Equal("555.010.0199", Clipboard.GetText())
                Tap(view.TileEmail)
                Assert.Equal("help@helpdesk.example", Clipboard.GetText())

                Tap(view.TileWebsite)
                Assert.NotNull(Stand.WaitForCall("explorer https://www.helpdesk.example/"))
                Tap(view.TileAddress)
                Assert.NotNull(Stand.WaitForCall("explorer https://www.google.com/maps/search/?api=1&query=100%20Main%20Street"))
                view.ButtonContactForm.PerformClick()
                Assert.NotNull(Stand.WaitForCall("explorer https://www.helpdesk.example/#contactus"))
                view.ButtonSendFile.PerformClick()
                Assert.NotNull(Stand.WaitForCall("explorer https://www.dropbox.com/request/"))
                view.ButtonGoogleReview.PerformClick()
                Assert.NotNull(Stand.WaitForCall("explorer https://search.google.com/local/writereview"))

                ' Today's row of the hours is the one drawn highlighted.
                Dim row = CInt(GetType(ContactTile).GetField("_todayIndex", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view.TileHours))
                Dim today = Date.Today.DayOfWeek
                Assert.Equal(If(today = DayOfWeek.Sunday, 2, If(today = DayOfWeek.Saturday, 1, 0)), row)
            End Sub)
    End Sub

#End Region

    <Fact>
    Public Sub NotesSaveAfterThePauseAndOnLeaving()
        ' Deleted first, so the wait below sees only a file this test wrote.
        File.Delete(AppPaths.NotesFile)
        InSection("NavNotes",
            Sub(window As MainForm, view As NotesView)
                view.TextNotes.Text = "Call back Tuesday"
                ' The label changes as soon as the text does; the file itself is written after a
                ' pause, within 3 seconds.
                Assert.Equal("Saving…", view.LabelSaveState.Text)
                Assert.True(Pump(Function() File.Exists(AppPaths.NotesFile), 3000))
                Assert.Equal("Call back Tuesday", File.ReadAllText(AppPaths.NotesFile))
                Assert.Matches("^Saved \d{1,2}:\d{2}", view.LabelSaveState.Text)

                view.TextNotes.Text = "Call back Wednesday"
                ' Leaving the section writes the latest text at once, without waiting for the
                ' pause.
                Click(Stand.Find(Of NavLabel)(window, "Home"))
                Assert.Equal("Call back Wednesday", File.ReadAllText(AppPaths.NotesFile))
            End Sub)
        ' A fresh start loads the saved notes into the box.
        InSection("NavNotes",
            Sub(window As MainForm, view As NotesView)
                Assert.Equal("Call back Wednesday", view.TextNotes.Text)
            End Sub)
        File.Delete(AppPaths.NotesFile)
    End Sub

#Region "Helpers"

    ''' <summary>Starts the program, opens the section by its nav entry and hands its view to the check.</summary>
    Private Sub InSection(Of TView As Control)(navName As String, check As Action(Of MainForm, TView))
        ' Unlike the Device Info tests, no registry values are seeded; only the saved start page
        ' is cleared.
        AppSettings.SetStartPage("")
        Dim opened = False
        ' The opened flag is checked after WhileOpen, so a window that never appeared fails the
        ' test.
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window)
                opened = True
                Dim nav = Stand.AllControls(window).OfType(Of NavLabel)().Single(Function(n) n.Name = navName)
                ' Click raises OnClick and runs pending messages, as a click on the nav entry
                ' would.
                Click(nav)
                Dim view = Stand.AllControls(window).OfType(Of TView)().Single()
                Assert.True(view.Visible)
                Stand.ClearCalls()
                ' Calls made while the section opened were cleared just above, so the check sees
                ' only those its own actions cause.
                check(DirectCast(window, MainForm), view)
            End Sub)
        Assert.True(opened)
    End Sub

    ''' <summary>
    ''' Matches the first public or non-public instance method by name and parameter count; unlike
    ''' Click, Tap and Type it does not run pending messages afterwards.
    ''' </summary>
    Private Shared Sub Invoke(target As Object, method As String, ParamArray args As Object())
        Dim found = target.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).
            First(Function(m) m.Name = method AndAlso m.GetParameters().Length = args.Length)
        found.Invoke(target, args)
    End Sub

    ''' <summary>A click as the user makes it on any control.</summary>
    Private Shared Sub Click(target As Control)
        Invoke(target, "OnClick", EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ''' <summary>A left click on a contact tile (it acts on the button's release).</summary>
    Private Shared Sub Tap(tile As ContactTile)
        ' A left-button release at point (5, 5) inside the tile.
        Invoke(tile, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Application.DoEvents()
    End Sub

    ''' <summary>Types into a box and leaves it.</summary>
    Private Shared Sub Type(box As TextBox, text As String)
        ' The box takes its value when it is left, so leaving is raised right after the text is
        ' set.
        box.Text = text
        Invoke(box, "OnLeave", EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ''' <summary>The technician picker's second button, named after the server data's TECH2.</summary>
    Private Shared Function Tech2(text As String) As String
        ' The picker's text is split at line feeds; the line ending "(Tech 2)" is returned as the
        ' answer, and First throws if there is none.
        Return text.Split(ChrW(10)).First(Function(line) line.EndsWith("(Tech 2)"))
    End Function

    Private Shared Function PillNamed(view As Control, text As String) As PillButton
        ' Exactly one pill with this text must exist, or Single throws.
        Return Stand.AllControls(view).OfType(Of PillButton)().Single(Function(p) p.Text = text)
    End Function

    Private Shared Function FindCalendar(view As Control) As MonthCalendar
        ' The calendar sits in a private field, so it is read by reflection.
        Return CType(view.GetType().GetField("_calendar", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), MonthCalendar)
    End Function

    Private Shared Function IsRed(colour As Color) As Boolean
        ' Red must lead both green and blue by more than 40: (200, 60, 60) counts as red, (200,
        ' 180, 40) does not.
        Return colour.R > colour.G + 40 AndAlso colour.R > colour.B + 40
    End Function

    ''' <summary>The colour painted at the top of the gauge's ring, where the arc starts.</summary>
    Private Shared Function RingColour(gauge As WarrantyGauge) As Color
        ' The gauge is drawn into a bitmap of its own size so one pixel can be sampled.
        Using picture As New Bitmap(gauge.Width, gauge.Height)
            gauge.DrawToBitmap(picture, New Rectangle(0, 0, gauge.Width, gauge.Height))
            Dim side = Math.Min(gauge.Width, gauge.Height)
            ' Horizontal middle; vertically the top of the centred square plus half the ring
            ' width: a 200 × 160 gauge gives side 160, width Max(6, 14) = 14, so y = 0 + 7.
            Dim pixel = picture.GetPixel(gauge.Width \ 2, (gauge.Height - side) \ 2 + Math.Max(6, CInt(side * 0.085)) \ 2)
            ' Alpha is dropped, so the colour compares by its red, green and blue only.
            Return Color.FromArgb(pixel.R, pixel.G, pixel.B)
        End Using
    End Function

    ''' <summary>Clicks and keeps the window answering until the condition holds (or ten seconds pass).</summary>
    Private Shared Function ClickAndWait(button As Button, condition As Func(Of Boolean), answer As Func(Of String, String)) As List(Of String)
        ' The wait stays inside Answering, so prompts shown while waiting still get answered.
        Return Stand.Answering(Sub()
                                   button.PerformClick()
                                   Pump(condition)
                               End Sub, answer)
    End Function

    ''' <summary>The alerts marker the shop publishes, for as long as it is held.</summary>
    Private Shared Function Published(marker As String) As IDisposable
        ' The marker file goes in the data folder's www folder, where the alerts check reads the
        ' published marker.
        Dim path = IO.Path.Combine(Stand.DataFolder, "www", "messagerelease.txt")
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllText(path, marker)
        ' Disposing deletes the file, so later tests see no marker.
        Return New Undo(Sub() File.Delete(path))
    End Function

    ''' <summary>
    ''' A process under the client's name, as Windows shows a running client (under Mono the started
    ''' stand-in runs as "mono" and ends at once, so a renamed native sleep plays the running client).
    ''' </summary>
    Private Shared Function RunningClient(name As String) As Process
        ' A folder unique to each call, so two clients never share a path.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "obteria-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim path = IO.Path.Combine(folder, name)
        ' A copy of /bin/sleep under the client's name makes the process appear under that name.
        File.Copy("/bin/sleep", path)
        ' The copy is made executable and the command waited on before it is started.
        Process.Start("chmod", "+x """ & path & """").WaitForExit()
        ' Started directly, not through the shell; the argument keeps it running for 60 seconds
        ' unless killed.
        Return Process.Start(New ProcessStartInfo(path, "60") With {.UseShellExecute = False})
    End Function

    Private Shared Function PlaceShortcut() As String
        ' The desktop folder is created in case it does not exist yet; an empty file is enough,
        ' since only its existence is checked.
        Dim path = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "ObteRia.lnk")
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllText(path, "")
        Return path
    End Function

#End Region

End Class
