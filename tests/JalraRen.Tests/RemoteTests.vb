Imports System.IO
Imports Xunit

Public Class RemoteTests

    <Fact>
    Public Sub StartsTheChosenTechniciansClientWhenOnline()
        ' The returned path is deleted in Finally so the client file does not outlive the test.
        Dim placed = Tracker.PlaceStandIn("ObteRia SOS.exe")
        Stand.ClearCalls()
        Try
            Tracker.Run(Sub(tray, window)
                            ' The technician question is answered with one named technician and
                            ' every other dialog with OK; the last argument looks for a recorded
                            ' start of the client.
                            Dim dialogs = Tracker.Click(Tracker.Item(tray, "Calsarex Remote/Start Remote Session…"),
                                                        Function(text) If(text.Contains("Which technician"), "Alex (Tech 1)", "OK"),
                                                        Function() Stand.Calls().Any(Function(c) c.StartsWith("ObteRia SOS")))
                            ' Two dialogs are expected: the technician question, then the notice
                            ' about sensitive information.
                            Assert.Equal(2, dialogs.Count)
                            Assert.Contains("Please do not share any sensitive information", dialogs(1))
                        End Sub)
            ' The request log must show a GET for the service desk page.
            Assert.Contains("GET /www.servicedesk.example/", File.ReadAllLines(Path.Combine(Stand.DataFolder, "requests.log")))
        Finally
            File.Delete(placed)
        End Try
    End Sub

    <Fact>
    Public Sub RemoteSessionNeedsTheInternet()
        Dim server = Environment.GetEnvironmentVariable("CALSAREX_SERVER")
        ' Points the server setting at a local address where the check fails, so the item must
        ' refuse to start.
        Environment.SetEnvironmentVariable("CALSAREX_SERVER", "http://127.0.0.1:9")
        Try
            Tracker.Run(Sub(tray, window)
                            Dim dialogs = Tracker.Click(Tracker.Item(tray, "Calsarex Remote/Start Remote Session…"), Function(text) "OK", Function() False)
                            ' Single also proves nothing else, such as the technician question,
                            ' was asked.
                            Assert.Contains("Calsarex Remote requires an internet connection.", dialogs.Single())
                        End Sub)
        Finally
            Environment.SetEnvironmentVariable("CALSAREX_SERVER", server)
        End Try
    End Sub

    <Theory>
    <InlineData("Windows Quick Assist", "explorer shell:AppsFolder\MicrosoftCorporationII.QuickAssist_8wekyb3d8bbwe!App")>
    <InlineData("Remote Support Website", "explorer https://www.remotesupport.example/#remote")>
    Public Sub RemoteItemOpensItsTarget(caption As String, opened As String)
        Stand.ClearCalls()
        ' Each case pairs a menu caption with the exact call it must record; one click answering
        ' OK is all either needs.
        Tracker.Run(Sub(tray, window) Tracker.Click(Tracker.Item(tray, "Calsarex Remote/" & caption), Function(text) "OK"))
        Assert.Equal(opened, Stand.WaitForCall(opened))
    End Sub

    <Fact>
    Public Sub EndSessionStopsTheClientAndRemovesItsShortcut()
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "obteria")).FullName
        Dim client = Path.Combine(folder, "ObteRia SOS.exe")
        ' sleep copied under the client's name runs a process with that name; 60 seconds outlasts
        ' the test, so its exit below comes from End Session.
        File.Copy("/bin/sleep", client, True)
        Dim shortcut = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "ObteRia.lnk")
        ' The Desktop folder may not exist on the test machine, so it is made before the empty
        ' shortcut file is written.
        Directory.CreateDirectory(Path.GetDirectoryName(shortcut))
        File.WriteAllText(shortcut, "")
        Using running = Process.Start(client, "60")
            Tracker.Run(Sub(tray, window)
                            Dim dialogs = Tracker.Click(Tracker.Item(tray, "Calsarex Remote/End Session"), Function(text) If(text.Contains("End the current"), "Yes", "OK"))
                            Assert.Contains("The remote session has been ended.", dialogs.Last())
                        End Sub)
            ' Up to five seconds for the process to end; unless End Session stops it, sleep would
            ' still be running.
            Assert.True(running.WaitForExit(5000))
        End Using
        Assert.False(File.Exists(shortcut))
    End Sub

End Class
