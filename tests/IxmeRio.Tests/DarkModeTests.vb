Imports Xunit

Public Class DarkModeTests

    <Fact>
    Public Sub YesSavesDarkModeAndRestylesTheWizardAtOnce()
        Wizard.Open(Of IxmeRio.DarkModeStep)(
            Sub(window, dark)
                ' Each choice is checked three ways at once: the DARKMODE key in the settings
                ' file, the window's back color and the step's status text, all while the step
                ' stays open.
                Stand.Find(Of Button)(dark, "Yes, use dark mode").PerformClick()
                Assert.Contains("DARKMODE=ON", Wizard.Saved())
                Assert.Equal(IxmeRio.Theme.DarkTheme.WindowBack, window.BackColor)
                Assert.Contains("Dark mode is on.", Stand.AllText(dark))

                ' Going back to light proves the toggle works in both directions.
                Stand.Find(Of Button)(dark, "No, keep it light").PerformClick()
                Assert.Contains("DARKMODE=OFF", Wizard.Saved())
                Assert.Equal(IxmeRio.Theme.LightTheme.WindowBack, window.BackColor)
            End Sub)
    End Sub

End Class
