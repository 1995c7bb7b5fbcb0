Imports Xunit

Public Class StartTests

    <Fact>
    Public Sub OpensOnWelcomeAndNextMovesToWifi()
        ' Runs the real entry point rather than Wizard.Open, so the first step shown is the one
        ' Main chooses.
        Stand.WhileOpen(
            Sub() IxmeRio.Program.Main(),
            Sub(window)
                Assert.IsType(Of IxmeRio.MainForm)(window)
                Assert.Single(Stand.AllControls(window).OfType(Of IxmeRio.WelcomeStep)())
                Stand.Find(Of Button)(window, "Next").PerformClick()
                ' Next must replace the welcome step, not add the following step beside it.
                Assert.Empty(Stand.AllControls(window).OfType(Of IxmeRio.WelcomeStep)())
                Assert.Single(Stand.AllControls(window).OfType(Of IxmeRio.WifiStep)())
            End Sub)
    End Sub

End Class
