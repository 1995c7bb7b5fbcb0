Imports Xunit

Public Class PrinterTests

    <Fact>
    Public Sub VendorPagesOpenAfterYesAndPrintersAndScannersOpensSettings()
        Stand.ClearCalls()
        Wizard.Open(Of IxmeRio.PrinterStep)(
            Sub(window, printer)
                ' Declining the vendor prompt must open nothing; the count of two calls at the end
                ' depends on it.
                Dim asked = Stand.Answering(Sub() Stand.Find(Of Button)(printer, "Epson®").PerformClick(), Function(text) "No")
                Assert.Contains("https://epson.com/Support/sl/s", Assert.Single(asked))
                asked = Stand.Answering(Sub() Stand.Find(Of Button)(printer, "HP®").PerformClick(), Function(text) "Yes")
                Assert.Contains("opening HP®'s website", Assert.Single(asked))
                Assert.Equal("explorer https://support.hp.com/us-en/drivers/printers", Stand.WaitForCall("explorer"))

                ' A doubled ampersand is how a WinForms caption shows one literal &, so this finds
                ' the button labelled Printers & Scanners.
                Stand.Find(Of Button)(printer, "Printers && Scanners").PerformClick()
                Assert.Equal("explorer ms-settings:printers", Stand.WaitForCall("explorer ms-settings"))
                ' Exactly two calls: the accepted vendor page and the settings page.
                Assert.Equal(2, Stand.Calls().Length)
            End Sub)
    End Sub

End Class
