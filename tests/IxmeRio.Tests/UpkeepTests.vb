Imports System.IO
Imports Xunit

Public Class UpkeepTests

    <Fact>
    Public Sub ScanFindsTheToolsInProgramFilesAndNextSavesThem()
        ' A stand-in PC's Program Files folders, which the scan names as relative folders here.
        Dim tools = {"C:\Program Files/CCleaner/CCleaner.exe", "C:\Program Files/BleachBit/BleachBit.exe",
                     "C:\Program Files (x86)/Defraggler/Defraggler.exe", "C:\Program Files (x86)/Avast/AvastUI.exe"}
        ' Temporary folder that becomes the current directory, so the relative Program Files
        ' folders are made and scanned inside it.
        Dim pc = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ixmerio-pc")).FullName
        ' Each path is cut at its last '/' to get its folder, which mkdir -p makes before touch
        ' creates the empty program file there.
        Shell(pc, String.Join(" && ", tools.Select(Function(tool) "mkdir -p '" & tool.Remove(tool.LastIndexOf("/"c)) & "' && touch '" & tool & "'")))
        Dim folder = Environment.CurrentDirectory
        ' The current directory is process-wide, so it is restored in Finally before the folders
        ' are removed.
        Environment.CurrentDirectory = pc
        Try
            Wizard.Open(Of IxmeRio.UpkeepStep)(
                Sub(window, upkeep)
                    Dim scan = Stand.Find(Of Button)(upkeep, "Scan for Apps")
                    Dim dialogs = Stand.Answering(
                        Sub()
                            scan.PerformClick()
                            ' Waiting here, pumping messages, until Scan is enabled again keeps
                            ' the scan's dialog inside the Answering call.
                            Pump(Function() scan.Enabled)
                        End Sub, Function(text) "OK")
                    ' The first two tools are both disk cleaners, which must yield exactly one
                    ' dialog.
                    Assert.Contains("found more than one Disk Cleanup", Assert.Single(dialogs))
                    Stand.Find(Of Button)(window, "Next").PerformClick()
                    Dim saved = Wizard.Saved()
                    Assert.Contains("DSL2=" & tools(2), saved)
                    Assert.Contains("AVL2=" & tools(3), saved)
                    ' Substring(5) drops the five characters of DUL2=, and Substring(8) below
                    ' drops the eight of DUL2ALT=.
                    Dim disk = saved.Single(Function(line) line.StartsWith("DUL2=")).Substring(5)
                    Dim extra = saved.Single(Function(line) line.StartsWith("DUL2ALT=")).Substring(8)
                    ' Which cleaner becomes the main entry and which the alternate is not fixed by
                    ' the test, so both sides are sorted before comparing.
                    Assert.Equal(tools.Take(2).OrderBy(Function(tool) tool), {disk, extra}.OrderBy(Function(tool) tool))
                    ' The dialog must name the alternate tool by its file name without extension.
                    Assert.Contains(Path.GetFileNameWithoutExtension(extra), dialogs(0))
                End Sub)
        Finally
            Environment.CurrentDirectory = folder
            Shell(pc, "rm -rf 'C:\Program Files' 'C:\Program Files (x86)'")
        End Try
    End Sub

    <Fact>
    Public Sub BrowseAndSetDefaultsFillTheFieldsThatNextSaves()
        Dim picked = Path.Combine(Path.GetTempPath(), "Cleaner.exe")
        ' An empty file is enough for the file chooser to pick.
        File.WriteAllText(picked, "")
        Try
            Wizard.Open(Of IxmeRio.UpkeepStep)(
                Sub(window, upkeep)
                    Stand.Answering(Sub() Stand.Find(Of Button)(upkeep, "Browse…").PerformClick(),
                        Function(text)
                            ' The file chooser: the file's name typed in, then Open.
                            Stand.Find(Of ComboBox)(Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Modal), "").Text = picked
                            Return "Open"
                        End Function)
                    ' Skip(1) keeps the first box, now holding the browsed path, and empties the
                    ' rest so Set Defaults has fields to fill.
                    For Each box In Stand.AllControls(upkeep).OfType(Of TextBox)().Skip(1)
                        box.Text = ""
                    Next
                    Dim asked = Stand.Answering(Sub() Stand.Find(Of Button)(upkeep, "Set Defaults").PerformClick(),
                        Function(text) If(text.Contains("Disk Utility"), "No", "Yes"))
                    Assert.Equal(3, asked.Count)
                    Stand.Find(Of Button)(window, "Next").PerformClick()
                    ' Subset lets other saved keys exist; only these three lines must be there.
                    Assert.Subset(New HashSet(Of String)(Wizard.Saved()), New HashSet(Of String)({"DUL2=" & picked, "DSL2=dfrgui.exe", "AVL2=windowsdefender:"}))
                End Sub)
        Finally
            File.Delete(picked)
        End Try
    End Sub

    ''' <summary>Runs a shell line in a folder: under MONO_IOMAP Mono itself turns the "\" of these names into "/".</summary>
    Private Shared Sub Shell(folder As String, line As String)
        ' The line is wrapped in double quotes for sh -c, so the single quotes inside keep the
        ' spaced folder names whole; waiting makes the files exist before the wizard scans.
        Process.Start(New ProcessStartInfo("sh", "-c """ & line & """") With {.UseShellExecute = False, .WorkingDirectory = folder}).WaitForExit()
    End Sub

End Class
