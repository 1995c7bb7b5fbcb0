Imports System.IO
Imports JalraRen
Imports Xunit

''' <summary>
''' Tests the counts kept at start and close, the window labels, the problem log, the tooltip and
''' the show and hide path.
''' </summary>
Public Class TrackerTests

    <Fact>
    Public Sub CountsThisBootAndTheUncleanShutdownBefore()
        ' The starting flag CLOSEWITHOUTCRASH=0 makes this start an unclean one: HOWMANYCRASH goes
        ' 1 to 2 and the log gets a Problem2 entry, checked while the window is open.
        Dim saved = Tracker.Run(Sub(tray, window) Assert.Contains("Problem2", File.ReadAllText(AppPaths.LogFile)),
                             "PCSUPTIME1ST=1", "CLOSEWITHOUTCRASH=0", "HOWMANTBOOT=4", "HOWMANYCRASH=1", "HOWMANTBOOTDAY=2")
        ' HOWMANTBOOT 4 becomes 5 because this start is counted.
        Assert.Contains("HOWMANTBOOT=5", saved)
        Assert.Contains("HOWMANYCRASH=2", saved)
        ' HOWMANTBOOTDAY is expected to keep its value of 2.
        Assert.Contains("HOWMANTBOOTDAY=2", saved)
        ' Run ends the tray as a session end does, which counts as a clean close, so the flag ends
        ' at 1.
        Assert.Contains("CLOSEWITHOUTCRASH=1", saved)
    End Sub

    <Fact>
    Public Sub WindowShowsTheUpTimeAndCounts()
        Tracker.Run(Sub(tray, window)
                     ' HOWMANTBOOTDAY=12 shows as the day count; the clock shows HOWMANTBOOTHR=5
                     ' as its hour, and only that prefix is checked because the minutes vary.
                     Assert.Equal("12", window.LabelDays.Text)
                     Assert.StartsWith("05:", window.LabelClock.Text)
                     ' PCSUPTIMEDATE is stored as month/day/year, so 03/04/2024 reads as March 4.
                     Assert.Equal("Counting since March 4, 2024", window.LabelSince.Text)
                     ' Boot count 7 plus this start gives 8, and with no HOWMANYCRASH the problem
                     ' count is 0.
                     Assert.Equal("8", window.LabelBootValue.Text)
                     Assert.Equal("0", window.LabelProblemValue.Text)
                 End Sub, "PCSUPTIME1ST=1", "CLOSEWITHOUTCRASH=1", "HOWMANTBOOT=7", "HOWMANTBOOTDAY=12", "HOWMANTBOOTHR=5", "PCSUPTIMEDATE=03/04/2024")
    End Sub

    <Fact>
    Public Sub ProblemCountOpensTheLogNewestFirst()
        ' The log is written before Run, which deletes it at the end.
        Directory.CreateDirectory(AppPaths.ConfigDirectory)
        File.WriteAllLines(AppPaths.LogFile, {"[MAIN]", "Problem1=first", "Problem2=second"})
        Tracker.Run(Sub(tray, window)
                     ' The label is not a Button, so Clicker raises its Click; the one dialog is
                     ' answered OK.
                     Dim dialogs = Stand.Answering(Sub() Clicker.Click(window.LabelProblemValue), Function(text) "OK")
                     ' Problem2 is listed before Problem1, under a heading that holds the count.
                     Assert.Contains(String.Join(Environment.NewLine, "Recorded 2 problems:", "", "second", "first"), dialogs.Single())
                 End Sub, "PCSUPTIME1ST=1", "CLOSEWITHOUTCRASH=1", "HOWMANYCRASH=2")
    End Sub

    <Fact>
    Public Sub ResetCountsFromTodayAndEmptiesTheLog()
        Dim saved = Tracker.Run(Sub(tray, window)
                                 ' Yes confirms the reset in the single dialog.
                                 Dim dialogs = Tracker.Click(Tracker.Item(tray, "Reset Counts…"), Function(text) "Yes")
                                 Assert.Contains("start counting from today?", dialogs.Single())
                                 ' After the reset, the boot count is 1, problems and days are 0,
                                 ' and the log file is gone.
                                 Assert.Equal("1", window.LabelBootValue.Text)
                                 Assert.Equal("0", window.LabelProblemValue.Text)
                                 Assert.Equal("0", window.LabelDays.Text)
                                 Assert.False(File.Exists(AppPaths.LogFile))
                             End Sub, "PCSUPTIME1ST=1", "CLOSEWITHOUTCRASH=0", "HOWMANTBOOT=7", "HOWMANYCRASH=3", "HOWMANTBOOTDAY=12")
        ' The invariant MM/dd/yyyy format matches the form read back in the labels test.
        Assert.Contains("PCSUPTIMEDATE=" & Date.Today.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture), saved)
    End Sub

    <Fact>
    Public Sub TooltipShowsTheUpTime()
        Tracker.Run(Sub(tray, window)
                     ' The tray icon is held in a private field, so it is read by reflection.
                     Dim icon = CType(GetType(TrayContext).GetField("_notifyIcon", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(tray), NotifyIcon)
                     ' HOWMANTBOOTDAY=3 and HOWMANTBOOTHR=4 give the "3 days | 04:" second line.
                     Assert.StartsWith("ValdeTia Support Active" & Environment.NewLine & "3 days | 04:", icon.Text)
                 End Sub, "PCSUPTIME1ST=1", "CLOSEWITHOUTCRASH=1", "HOWMANTBOOTDAY=3", "HOWMANTBOOTHR=4")
    End Sub

    <Fact>
    Public Sub HideThenShowFromTheMenu()
        Tracker.Run(Sub(tray, window)
                     ' Hide and the menu's show item both change visibility at once, so no Pump is
                     ' needed.
                     window.ButtonHide.PerformClick()
                     Assert.False(window.Visible)
                     Tracker.Item(tray, "Show Up Time").PerformClick()
                     Assert.True(window.Visible)
                 End Sub)
    End Sub

End Class

''' <summary>Clicks a control that is not a Button (the problem count) as the mouse does.</summary>
Friend Class Clicker
    Inherits Control

    ''' <summary>
    ''' Shadows lets this Shared Sub share the name of the Click event; InvokeOnClick is protected,
    ''' so a throwaway Clicker, disposed at once, calls it on the target.
    ''' </summary>
    Friend Shared Shadows Sub Click(target As Control)
        Using clicker As New Clicker()
            clicker.InvokeOnClick(target, EventArgs.Empty)
        End Using
    End Sub
End Class
