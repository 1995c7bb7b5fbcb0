Imports System.IO
Imports JalraRen
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Tests that the tray option writes and removes its logon entry, and that the tracker reacts to
''' values that another process writes into its settings file while it runs.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Values under this current-user key are started by Windows at logon.
    ''' </summary>
    Private Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    <Fact>
    Public Sub StartWithWindowsTurnsOnAndOff()
        ' CreateSubKey makes sure the key exists, and the value is removed without throwing if
        ' absent, so the first click below always turns the option on rather than off.
        Registry.CurrentUser.CreateSubKey(RunKey).DeleteValue("ValdeTia Active", False)
        Tracker.Run(Sub(tray, window)
                        Dim item = Tracker.Item(tray, "Start with Windows")
                        item.PerformClick()
                        ' The expected entry quotes the executable path, so a path with spaces
                        ' stays one argument, and adds /tray.
                        Assert.Equal("""" & Application.ExecutablePath & """ /tray", CStr(Registry.CurrentUser.OpenSubKey(RunKey).GetValue("ValdeTia Active")))
                        item.PerformClick()
                        ' A second click must remove the value entirely; GetValue returns Nothing
                        ' for a missing name.
                        Assert.Null(Registry.CurrentUser.OpenSubKey(RunKey).GetValue("ValdeTia Active"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ShowsAndResetsOnTheMainAppsCommands()
        ' Writes go to the same file the running tracker reads, so the test acts like the main app
        ' sending a command.
        Dim settings As New IniFile(AppPaths.ConfigFile)
        Tracker.Run(Sub(tray, window)
                        ' Hiding first means that a visible window afterwards can only come from
                        ' the command.
                        window.ButtonHide.PerformClick()
                        settings.WriteValue("MAIN", "PCSUPTIMESIZE", "1")
                        ' Pump keeps the message loop turning for up to ten seconds so the tracker
                        ' gets the chance to notice the file change.
                        Assert.True(Pump(Function() window.Visible))
                        settings.WriteValue("MAIN", "PCSUPTIMESIZE", "3")
                        ' With HOWMANTBOOT=7 the label starts at 8, as in the tracker tests; the
                        ' test expects value 3 to bring it back to 1.
                        Assert.True(Pump(Function() window.LabelBootValue.Text = "1"))
                    End Sub, "PCSUPTIME1ST=1", "CLOSEWITHOUTCRASH=1", "HOWMANTBOOT=7")
    End Sub

    <Fact>
    Public Sub FollowsTheDarkModeSetting()
        Tracker.Run(Sub(tray, window)
                        ' DARKMODE=OFF in the starting settings gives the light colours before any
                        ' change.
                        Assert.Equal(Theme.LightTheme.WindowBack, window.BackColor)
                        Call New IniFile(AppPaths.ConfigFile).WriteValue("MAIN", "DARKMODE", "ON")
                        Assert.True(Pump(Function() window.BackColor = Theme.DarkTheme.WindowBack))
                    End Sub, "DARKMODE=OFF")
    End Sub

    <Fact>
    Public Sub ClosesCleanlyOnTheMainAppsCloseCommand()
        ' Runs the built executable in its own process, because this close command ends the whole
        ' process; the settings left behind must report a clean close.
        Assert.Contains("CLOSEWITHOUTCRASH=1", RunTrackerUntilExit(Sub() Call New IniFile(AppPaths.ConfigFile).WriteValue("MAIN", "PCSUPTIMESIZE", "2")))
    End Sub

    <Fact>
    Public Sub ClosesCleanlyWhenTheInstallerRuns()
        ' Copies /bin/sleep under this file name so that a process of that name runs; the test
        ' expects the tracker to close cleanly on its own while it does.
        Dim setup = Path.Combine(Path.GetTempPath(), "SetupIXRORIO.exe")
        File.Copy("/bin/sleep", setup, True)
        ' Thirty seconds outlasts the 15-second wait for the tracker to exit.
        Using installer = Process.Start(setup, "30")
            Try
                Assert.Contains("CLOSEWITHOUTCRASH=1", RunTrackerUntilExit(Nothing))
            Finally
                ' Kill is in Finally so the process does not outlive a failed assertion.
                installer.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>Starts the built tracker with /tray, as Windows and the main app do, and returns the settings it leaves.</summary>
    Private Function RunTrackerUntilExit(command As Action) As String()
        ' The directory may not exist yet on a fresh profile, and a file holding only the header
        ' starts the run with no saved counts.
        Directory.CreateDirectory(AppPaths.ConfigDirectory)
        File.WriteAllLines(AppPaths.ConfigFile, {"[MAIN]"})
        ' The executable is run through mono directly rather than the shell, with its path quoted
        ' and the same /tray argument that the logon entry uses.
        Using tracker = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppContext.BaseDirectory, "ValdeTia Active.exe") & """ /tray") With {.UseShellExecute = False})
            ' CLOSEWITHOUTCRASH=0 appears once the tracker is up, so the command is written only
            ' after that.
            Assert.True(Pump(Function() File.ReadAllText(AppPaths.ConfigFile).Contains("CLOSEWITHOUTCRASH=0")))
            ' A Nothing command, as in the installer test, sends nothing and just waits.
            command?.Invoke()
            ' False after 15 seconds fails the test rather than hanging it.
            Assert.True(tracker.WaitForExit(15000))
        End Using
        ' The file is read before it is deleted, so later tests start without it.
        Dim saved = File.ReadAllLines(AppPaths.ConfigFile)
        File.Delete(AppPaths.ConfigFile)
        Return saved
    End Function

End Class
