Imports Xunit

Public Class WarrantyTests

    <Fact>
    Public Sub YesAndAQuickSetPillSaveTheDateOnNext()
        Wizard.Open(Of IxmeRio.WarrantyStep)(
            Sub(window, warranty)
                Stand.Find(Of Button)(warranty, "Yes").PerformClick()
                ' The pill is not a Button, so it has no PerformClick; Clicker raises its Click
                ' the way a mouse does.
                Clicker.Click(Stand.Find(Of IxmeRio.PillButton)(warranty, "30 Days"))
                Assert.Contains("30 days left", Stand.AllText(warranty))
                Stand.Find(Of Button)(window, "Next").PerformClick()
                Assert.Single(Stand.AllControls(window).OfType(Of IxmeRio.UpkeepStep)())
                ' The date is saved as month/day/year without leading zeros, counted from today.
                Assert.Contains("WDATE=" & Date.Today.AddDays(30).ToString("M/d/yyyy"), Wizard.Saved())
            End Sub)
    End Sub

    <Fact>
    Public Sub ADateThatDoesNotParseIsRefusedAndNoSavesNothing()
        Wizard.Open(Of IxmeRio.WarrantyStep)(
            Sub(window, warranty)
                Stand.Find(Of Button)(warranty, "Yes").PerformClick()
                Stand.Find(Of TextBox)(warranty).Text = "next spring"
                ' Text that does not parse leaves the status at Not tracked instead of a day
                ' count.
                Assert.Contains("Not tracked", Stand.AllText(warranty))
                ' Next with Yes and no valid date must show one dialog and keep the warranty step.
                Dim dialogs = Stand.Answering(Sub() Stand.Find(Of Button)(window, "Next").PerformClick(), Function(text) "OK")
                Assert.Contains("Enter the date the warranty ends", Assert.Single(dialogs))
                Assert.Single(Stand.AllControls(window).OfType(Of IxmeRio.WarrantyStep)())

                Stand.Find(Of Button)(warranty, "No").PerformClick()
                Stand.Find(Of Button)(window, "Next").PerformClick()
                Assert.Single(Stand.AllControls(window).OfType(Of IxmeRio.UpkeepStep)())
                ' After No, Next moves on and no WDATE line is written at all.
                Assert.DoesNotContain(Wizard.Saved(), Function(line) line.StartsWith("WDATE"))
            End Sub)
    End Sub

End Class
