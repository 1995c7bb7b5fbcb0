Imports System.IO
Imports JalraRen
Imports Xunit

''' <summary>
''' Tests that the tray menu starts the suite programs and upkeep tools, shows their last dates, and
''' records each run in the settings.
''' </summary>
Public Class UpkeepTests

    <Theory>
    <InlineData("Open ValdeTia Support", "Calsarex Computers Support.exe")>
    <InlineData("Open Search", "Calsarex Search.exe")>
    Public Sub MenuStartsTheSuiteProgram(caption As String, exe As String)
        ' The copied program records its start in the calls log; ClearCalls leaves WaitForCall
        ' only this run's records.
        Dim placed = Tracker.PlaceStandIn(exe)
        Stand.ClearCalls()
        Try
            ' With no answer function any dialog would be closed, so an empty list shows that none
            ' appeared.
            Tracker.Run(Sub(tray, window) Assert.Empty(Tracker.Click(Tracker.Item(tray, caption), Nothing)))
            ' The recorded line must start with the file name without its extension, within ten
            ' seconds.
            Assert.NotNull(Stand.WaitForCall(Path.GetFileNameWithoutExtension(exe)))
        Finally
            ' Deleting the copy keeps MissingSearchIsReported from finding the program.
            File.Delete(placed)
        End Try
    End Sub

    <Fact>
    Public Sub MissingSearchIsReported()
        Tracker.Run(Sub(tray, window)
                        Dim dialogs = Tracker.Click(Tracker.Item(tray, "Open Search"), Function(text) "OK")
                        ' No copy is placed here, so the menu item reports the program as missing.
                        Assert.Contains("AlroRa wasn't found on this computer.", dialogs.Single())
                    End Sub)
    End Sub

    <Fact>
    Public Sub UpkeepListShowsWhatIsDueInColour()
        Tracker.Run(Sub(tray, window)
                        Dim update = Tracker.Item(tray, "System Upkeep/Windows Update")
                        Dim cleanup = Tracker.Item(tray, "System Upkeep/Disk Cleanup")
                        Dim defrag = Tracker.Item(tray, "System Upkeep/Defrag")
                        ' The menu shows each last-run date in the shortcut text: MSUD today gives
                        ' "Today", CLEANER 20 days back gives "20 days ago", and no DEFRAG value
                        ' gives "Never".
                        Assert.Equal({"Today", "20 days ago", "Never"}, {update.ShortcutKeyDisplayString, cleanup.ShortcutKeyDisplayString, defrag.ShortcutKeyDisplayString})
                        ' Colours follow the same dates: today in success colour, 20 days in
                        ' danger colour, never run in plain text colour.
                        Assert.Equal(Theme.LightTheme.SuccessText, update.ForeColor)
                        Assert.Equal(Theme.LightTheme.DangerText, cleanup.ForeColor)
                        Assert.Equal(Theme.LightTheme.TextPrimary, defrag.ForeColor)
                    End Sub, "MSUD=" & Date.Today.ToShortDateString(), "CLEANER=" & Date.Today.AddDays(-20).ToShortDateString())
    End Sub

    <Theory>
    <InlineData("Windows Update", "UsoClient StartInteractiveScan", "Windows Update Hint", "MSUD")>
    <InlineData("Disk Cleanup", "cleanmgr", "Disk Cleanup Hint", "CLEANER")>
    <InlineData("Microsoft Store", "explorer ms-windows-store:", "Microsoft Store Hint", "MSSTORE")>
    <InlineData("Defrag", "dfrgui", "Defragment Hint", "DEFRAG")>
    <InlineData("Security Scan", "explorer windowsdefender:", "Security Hint", "SECURITY")>
    Public Sub UpkeepTaskStartsItsToolWithItsHint(caption As String, tool As String, hint As String, key As String)
        ' ClearCalls leaves only this case's tool start to be matched.
        Stand.ClearCalls()
        Dim saved = Tracker.Run(Sub(tray, window)
                                    Assert.Empty(Tracker.Click(Tracker.Item(tray, "System Upkeep/" & caption), Nothing))
                                    ' The hint window is not modal, so Answering leaves it open;
                                    ' Run closes any HintDialog left over.
                                    Assert.Contains(Application.OpenForms.OfType(Of HintDialog)(), Function(f) f.Text = hint)
                                End Sub)
        ' Trim lets the comparison ignore whitespace around the recorded line.
        Assert.Equal(tool, Stand.WaitForCall(tool)?.Trim())
        ' Each task saves today's short date under its own key.
        Assert.Contains(key & "=" & Date.Today.ToShortDateString(), saved)
    End Sub

    <Fact>
    Public Sub SoftwareUpgradesOpensTheMainAppOnItsPage()
        Dim placed = Tracker.PlaceStandIn("Calsarex Computers Support.exe")
        Stand.ClearCalls()
        Try
            ' The item must start the main app with no dialog and leave STARTPAGE=SoftwareUpgrades
            ' in the saved settings.
            Dim saved = Tracker.Run(Sub(tray, window) Assert.Empty(Tracker.Click(Tracker.Item(tray, "System Upkeep/Software Upgrades"), Nothing)))
            Assert.NotNull(Stand.WaitForCall("Calsarex Computers Support"))
            Assert.Contains("STARTPAGE=SoftwareUpgrades", saved)
        Finally
            File.Delete(placed)
        End Try
    End Sub

End Class
