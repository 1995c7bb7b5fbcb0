Imports System.IO
Imports System.Reflection
Imports JalraRen

''' <summary>Starts the tracker as Program.Main does, on a settings file the test writes and removes.</summary>
Public Module Tracker

    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Writes the given [MAIN] lines, runs Program.Main (no /tray, so the window opens) and hands the
    ''' check the tray and its window; then ends the tray as a session end does (the Exit item's
    ''' backstop, Environment.Exit, would end the test runner too) and returns the settings saved.
    ''' </summary>
    Friend Function Run(check As Action(Of TrayContext, UptimeWindow), ParamArray settings() As String) As String()
        Directory.CreateDirectory(AppPaths.ConfigDirectory)
        File.WriteAllLines(AppPaths.ConfigFile, {"[MAIN]"}.Concat(settings))
        Dim tray As TrayContext = Nothing
        Try
            Stand.WhileOpen(
                Sub() Program.Main(),
                Sub(window)
                    ' The window's reset handler belongs to the tray that opened it.
                    tray = CType(CType(GetType(UptimeWindow).GetField("ResetRequestedEvent", Hidden).GetValue(window), EventHandler).Target, TrayContext)
                    Try
                        check(tray, CType(window, UptimeWindow))
                    Finally
                        tray.ExitThread()
                    End Try
                End Sub)
        Finally
            tray?.Dispose()
            For Each hint In Application.OpenForms.OfType(Of HintDialog)().ToList()
                hint.Close()
            Next
        End Try
        Dim saved = File.ReadAllLines(AppPaths.ConfigFile)
        File.Delete(AppPaths.ConfigFile)
        File.Delete(AppPaths.LogFile)
        Return saved
    End Function

    ''' <summary>The tray menu's item of that text; a path "Menu/Item" opens the submenu first.</summary>
    Friend Function Item(tray As TrayContext, path As String) As ToolStripMenuItem
        Dim items = CType(GetType(TrayContext).GetField("_menu", Hidden).GetValue(tray), ContextMenuStrip).Items
        Dim found As ToolStripMenuItem = Nothing
        For Each caption As String In path.Split("/"c)
            If found IsNot Nothing Then
                found.ShowDropDown()
                items = found.DropDownItems
            End If
            found = items.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text = caption)
        Next
        Return found
    End Function

    ''' <summary>Clicks the item while answering its dialogs, waiting until the condition holds.</summary>
    Friend Function Click(item As ToolStripMenuItem, answer As Func(Of String, String), Optional done As Func(Of Boolean) = Nothing) As List(Of String)
        Return Stand.Answering(Sub()
                                   item.PerformClick()
                                   If done IsNot Nothing Then Pump(done)
                               End Sub, answer)
    End Function

    ''' <summary>Copies the tools stand-in into the search folder under a program's name.</summary>
    Friend Function PlaceStandIn(fileName As String) As String
        Dim target = Path.Combine(AppContext.BaseDirectory, fileName)
        File.Copy(Path.Combine(Environment.GetEnvironmentVariable("CALSAREX_STUBS_BIN"), "explorer.exe"), target, True)
        Return target
    End Function

End Module
