Imports System.IO
Imports Xunit

Public Class FinishTests

    ''' <summary>
    ''' Path of the main app beside the test binaries; the executable copied here is deleted in
    ''' Finally so no later test finds it.
    ''' </summary>
    Private ReadOnly MainExe As String = Path.Combine(AppContext.BaseDirectory, "Calsarex Computers Support.exe")

    <Fact>
    Public Sub ShowsWhatWasSavedAndFinishOpensTheMainApp()
        ' The tools stand-in, copied in as the main app, records its start.
        File.Copy(Path.Combine(Environment.GetEnvironmentVariable("CALSAREX_STUBS_BIN"), "explorer.exe"), MainExe, True)
        Stand.ClearCalls()
        Try
            Wizard.Open(Of IxmeRio.FinishStep)(
                Sub(window, finish)
                    Dim shown = Stand.AllText(finish)
                    ' Wizard.Open starts from a deleted settings file and answers No on the
                    ' warranty, so every line here shows its default.
                    Assert.Contains("Warranty expires:" & vbLf & "(not set)" & vbLf & "Dark mode:" & vbLf & "Off" & vbLf &
                                    "Disk cleanup:" & vbLf & "ms-settings:storagesense" & vbLf & "Defragment:" & vbLf & "dfrgui.exe" & vbLf &
                                    "Security:" & vbLf & "windowsdefender:", shown)
                    Assert.True(Stand.Find(Of CheckBox)(finish).Checked)
                    Stand.Find(Of Button)(window, "Finish").PerformClick()
                    ' The recorded call is the program name, a space, then its arguments, so a
                    ' start with no arguments ends in a space.
                    Assert.Equal("Calsarex Computers Support ", Stand.WaitForCall("Calsarex Computers Support"))
                End Sub)
        Finally
            File.Delete(MainExe)
        End Try
    End Sub

End Class
