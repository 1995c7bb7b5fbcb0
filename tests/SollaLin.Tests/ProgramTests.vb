Imports System.IO
Imports Xunit

''' <summary>
''' Tests that the program starts the main app or warns when it is missing.
''' </summary>
Public Class ProgramTests

    ''' <summary>
    ''' The main app is looked up beside the test binaries.
    ''' </summary>
    Private ReadOnly MainExe As String = Path.Combine(AppContext.BaseDirectory, "Calsarex Computers Support.exe")

    <Fact>
    Public Sub StartsTheMainAppOnContactUs()
        ' The tools stand-in, copied in as the main app, records the arguments it gets.
        File.Copy(Path.Combine(Environment.GetEnvironmentVariable("CALSAREX_STUBS_BIN"), "explorer.exe"), MainExe, True)
        ' ClearCalls leaves WaitForCall only this run's record.
        Stand.ClearCalls()
        Try
            Dim dialogs = Stand.Answering(Sub() SollaLin.Program.Main())
            ' A found main app opens no dialog.
            Assert.Empty(dialogs)
            ' The record shows the main app started with the /contact argument.
            Assert.Equal("Calsarex Computers Support /contact", Stand.WaitForCall("Calsarex Computers Support"))
        Finally
            File.Delete(MainExe)
        End Try
    End Sub

    <Fact>
    Public Sub WarnsWhenTheMainAppIsMissing()
        ' File.Delete does not throw when the file is absent, so this just makes sure it is
        ' missing.
        File.Delete(MainExe)
        ' OK answers the single warning, so Main can return.
        Dim dialogs = Stand.Answering(Sub() SollaLin.Program.Main(), Function(text) "OK")
        Assert.Single(dialogs)
        Assert.Contains("Calsarex Computers Support could not be found.", dialogs(0))
    End Sub

End Class
