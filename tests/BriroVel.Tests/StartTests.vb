Imports Xunit

Public Class StartTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this write lands in the config file before
    ''' every test's start.
    ''' </summary>
    Public Sub New()
        ' The recovery-key offer (a job of its own) was answered on this PC already.
        Call New BriroVel.IniFile(BriroVel.AppPaths.ConfigFile).WriteValue("MAIN", "RECOVERYKEYASKED", "1")
    End Sub

    <Fact>
    Public Sub OpensOnHome()
        ' An empty start page lets Main open on its default section, which this test expects to be
        ' the home view.
        BriroVel.AppSettings.SetStartPage("")
        WhileMainOpen({},
            Sub(window)
                Assert.IsType(Of BriroVel.MainForm)(window)
                Assert.True(Stand.AllControls(window).OfType(Of BriroVel.HomeView)().Single().Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ContactOpensContactUs()
        WhileMainOpen({"/contact"},
            Sub(window)
                Assert.True(Stand.AllControls(window).OfType(Of BriroVel.ContactUsView)().Single().Visible)
                ' The home view must not exist at all, not merely be hidden, once the start
                ' argument picks another page.
                Assert.Empty(Stand.AllControls(window).OfType(Of BriroVel.HomeView)())
            End Sub)
    End Sub

    <Fact>
    Public Sub ASecondStartLeavesItsSectionToTheRunningCopy()
        BriroVel.AppSettings.SetStartPage("")
        WhileMainOpen({},
            Sub(window)
                ' A second Main call while the first window is up must not open another MainForm;
                ' it only stores the requested page, and "/CONTACT" in capitals still becomes
                ' "ContactUs".
                BriroVel.Program.Main({"/CONTACT"})
                Assert.Single(Application.OpenForms.OfType(Of BriroVel.MainForm)())
                Assert.Equal("ContactUs", BriroVel.AppSettings.TakeStartPage())
            End Sub)
    End Sub

    ''' <summary>Program.Main with the arguments; fails when no window opens.</summary>
    Private Sub WhileMainOpen(args As String(), check As Action(Of Form))
        Dim opened = False
        Stand.WhileOpen(Sub() BriroVel.Program.Main(args),
                        Sub(window)
                            opened = True
                            check(window)
                        End Sub)
        ' Fails the test if WhileOpen returned without the check ever running.
        Assert.True(opened)
    End Sub

End Class
