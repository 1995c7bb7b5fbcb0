Imports Xunit

Public Class WifiTests

    <Fact>
    Public Sub ReportsOfflineOpensTheWiFiListAndReportsOnlineWhenTheServerAnswers()
        ' Kept so the process-wide setting can be restored in Finally for the tests that follow.
        Dim server = Environment.GetEnvironmentVariable("CALSAREX_SERVER")
        ' The server setting pointing at an address nothing answers at: the check fails.
        Environment.SetEnvironmentVariable("CALSAREX_SERVER", "http://0.0.0.0:8765")
        Stand.ClearCalls()
        Try
            Wizard.Open(Of IxmeRio.WifiStep)(
                Sub(window, wifi)
                    ' The result arrives later, so the test pumps until the offline text shows;
                    ' Assert.True fails if Pump returns False.
                    Assert.True(Pump(Function() Stand.AllText(wifi).Contains("Your device isn't online yet.")))
                    Stand.Find(Of Button)(wifi, "Open Wi-Fi List").PerformClick()
                    Assert.Equal("explorer ms-availablenetworks:", Stand.WaitForCall("explorer"))

                    ' Putting back the real server lets the second check succeed.
                    Environment.SetEnvironmentVariable("CALSAREX_SERVER", server)
                    ' Next waits while the check runs, however short the check.
                    Dim nextButton = Stand.Find(Of Button)(window, "Next"), held = False
                    ' held latches True the first time Next is disabled, so a check that
                    ' re-enables it at once is still seen.
                    AddHandler nextButton.EnabledChanged, Sub() held = held OrElse Not nextButton.Enabled
                    Stand.Find(Of Button)(wifi, "Check Again").PerformClick()
                    Assert.True(Pump(Function() Stand.AllText(wifi).Contains("Great news — your device is online!")))
                    Assert.True(held)
                    ' Once online, the Wi-Fi list button is hidden.
                    Assert.False(Stand.Find(Of Button)(wifi, "Open Wi-Fi List").Visible)
                End Sub)
        Finally
            Environment.SetEnvironmentVariable("CALSAREX_SERVER", server)
        End Try
    End Sub

End Class
