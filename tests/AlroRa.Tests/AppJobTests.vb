Imports Microsoft.Win32
Imports Xunit

''' <summary>Finding and opening apps, and what a row offers: admin start, its folder, copy, console.</summary>
Public Class AppJobTests

    ''' <summary>
    ''' The applet's key name, used both under ControlPanel\NameSpace and under Classes\CLSID, so
    ''' one constant lets the Finally block delete exactly what the test made.
    ''' </summary>
    Private Const Applet As String = "{6C1A2B3D-0000-4C0D-9E5A-C0FFEE000002}"

    <Fact>
    Public Sub AnAppFoundByNameOpensThroughTheShell()
        Dim shortcut = Bar.Shortcut("Quarzel Planner")
        Bar.Open(Sub(window)
                     Bar.Type(window, "app: quarzel")
                     Assert.Equal({"Quarzel Planner"}, Bar.Rows(window))
                     Bar.Press(Stand.Find(Of HintBox)(window), Keys.Enter)
                     ' The call carries the shortcut file's path rather than its target, so the
                     ' app is started by handing the shortcut to the shell.
                     Assert.Equal("explorer " & shortcut, Stand.WaitForCall("explorer"))
                     Assert.Equal("Started Quarzel Planner", Bar.Status(window))
                     ' A second search in the same window checks that a Settings entry opens
                     ' through its ms-settings: address, with Enter pressed on the list instead of
                     ' the hint box.
                     Bar.Type(window, "app: sound")
                     Bar.Pick(window, "Sound")
                     Bar.Press(Bar.List(window), Keys.Enter)
                     Assert.NotNull(Stand.WaitForCall("explorer ms-settings:sound"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub CtrlEnterStartsAControlPanelItemThroughControlAsAdministrator()
        ' Both keys are needed for the applet to show up: the NameSpace entry and the CLSID entry
        ' whose LocalizedString becomes the status text and whose System.ApplicationName becomes
        ' the /name argument asserted below.
        Using names = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\ControlPanel\NameSpace\" & Applet),
              item = Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\CLSID\" & Applet)
            item.SetValue("LocalizedString", "Quarzel Sound Panel")
            item.SetValue("System.ApplicationName", "Calsarex.QuarzelSound")
        End Using
        ' System32, where control.exe is looked for, is the current folder under Mono: the stand-ins'.
        Dim folder = Environment.CurrentDirectory
        Environment.CurrentDirectory = Environment.GetEnvironmentVariable("CALSAREX_STUBS_BIN")
        Try
            Bar.Open(Sub(window)
                         Bar.Type(window, "app: quarzel sound")
                         Bar.Press(Stand.Find(Of HintBox)(window), Keys.Control Or Keys.Enter)
                         Assert.Equal("control /name Calsarex.QuarzelSound", Stand.WaitForCall("control"))
                         Assert.Equal("Started Quarzel Sound Panel as administrator", Bar.Status(window))
                     End Sub)
        Finally
            Environment.CurrentDirectory = folder
            ' Without this cleanup, the applet would keep turning up in the app searches of later
            ' tests.
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\ControlPanel\NameSpace\" & Applet)
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Classes\CLSID\" & Applet)
        End Try
    End Sub

    <Fact>
    Public Sub OpenContainingFolderShowsTheItemSelectedInExplorer()
        Dim shortcut = Bar.Shortcut("Quarzel Planner")
        Bar.Open(Sub(window)
                     Bar.Type(window, "app: quarzel")
                     Bar.Pick(window, "Quarzel Planner")
                     Bar.MenuItem(Bar.List(window), "Open containing folder").PerformClick()
                     Assert.Equal("explorer /select," & shortcut, Stand.WaitForCall("explorer"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub CtrlCCopiesThePathAndCtrlShiftCTheName()
        Bar.Open(Sub(window)
                     ' The window's _index field is read and filled, so a plain file search has
                     ' rows such as mail.pst.
                     Bar.FeedDisk(CType(Bar.Field(window, "_index"), FileIndex))
                     Bar.Type(window, "mail")
                     Bar.Pick(window, "mail.pst")
                     Bar.Press(Bar.List(window), Keys.Control Or Keys.C)
                     Assert.Equal("C:\Users\me\mail.pst", Clipboard.GetText())
                     Assert.Equal("Copied path: C:\Users\me\mail.pst", Bar.Status(window))
                     ' Ctrl+Shift+C overwrites the clipboard with the bare file name, which the
                     ' next assertion checks.
                     Bar.Press(Bar.List(window), Keys.Control Or Keys.Shift Or Keys.C)
                     Assert.Equal("mail.pst", Clipboard.GetText())
                 End Sub)
    End Sub

    <Fact>
    Public Sub OpenConsoleHereStartsTheCommandPromptInTheRowsFolder()
        Bar.Shortcut("Quarzel Planner")
        Bar.Open(Sub(window)
                     Bar.Type(window, "app: quarzel")
                     Bar.Pick(window, "Quarzel Planner")
                     Bar.MenuItem(Bar.List(window), "Open console here (administrator)").PerformClick()
                     ' The command line carries nothing after cmd, and the status names the
                     ' folder, which is the Desktop where the shortcut was made.
                     Assert.Equal("cmd ", Stand.WaitForCall("cmd"))
                     Assert.Equal("Console opened in " & Bar.Desktop & " as administrator", Bar.Status(window))
                 End Sub)
    End Sub

    <Fact>
    Public Sub F5ReReadsTheAppListAndTheIndex()
        Bar.Open(Sub(window)
                     Bar.FeedDisk(CType(Bar.Field(window, "_index"), FileIndex))
                     ' The shortcut is made only after the window opened, so the first search must
                     ' miss it until F5 rereads the app list.
                     Bar.Shortcut("Quarzel Late")
                     Bar.Type(window, "quarzel")
                     Assert.Empty(Bar.Rows(window))
                     Bar.Press(Stand.Find(Of HintBox)(window), Keys.F5)
                     ' F5 starts a reread; the test waits up to 15000 ms for _ready to become true
                     ' before searching again.
                     Assert.True(Stand.Pump(Function() CBool(Bar.Field(window, "_ready")), 15000))
                     Bar.Type(window, "quarzel")
                     Assert.Equal({"Quarzel Late"}, Bar.Rows(window))
                     ' The index fed at the start is gone after F5, so mail.pst no longer matches,
                     ' which shows that the index was rebuilt rather than kept.
                     Bar.Type(window, "*.pst")
                     Assert.Empty(Bar.Rows(window))
                 End Sub)
    End Sub

End Class
