''' <summary>
'''     Removes an installed application. Windows exposes its uninstall command
'''     through the registry; this runs that command so the program's own
'''     uninstaller can take over. Call CanUninstall before offering the action,
'''     and prompt the person once more before it runs.
''' </summary>
Friend Module UninstallService
    ''' <summary>True when the listed program offers a way to remove itself.</summary>
    Friend Function CanUninstall(ByVal entry As InstalledSoftware.Entry) As Boolean
        ' CommandFor returns an empty string when both registry commands are missing or blank, so
        ' whitespace alone counts as nothing to run.
        Return CommandFor(entry).Length > 0
    End Function

    '''<summary>
    ''' Runs the program's uninstaller through the shell so Windows elevates it. Returns the started
    ''' process, or Nothing when there is nothing to run or the launch fails (for example the person
    ''' declined the administrator prompt). Removal is left to the program's own uninstaller.
    ''' </summary>
    Friend Function Start(ByVal entry As InstalledSoftware.Entry) As Process
        Dim command As String = CommandFor(entry)
        If command.Length = 0 Then Return Nothing

        Dim fileName As String = Nothing
        Dim arguments As String = Nothing
        SplitCommand(command, fileName, arguments)
        If String.IsNullOrEmpty(fileName) Then Return Nothing

        Try
            ' Shell execution lets Windows show the elevation prompt the uninstaller asks for.
            ' Declining that prompt makes Process.Start throw, and the catch below turns that into
            ' Nothing.
            Dim startInfo As New ProcessStartInfo(fileName) With {.UseShellExecute = True}
            If Not String.IsNullOrEmpty(arguments) Then startInfo.Arguments = arguments
            Return Process.Start(startInfo)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '''<summary>
    ''' Picks the uninstall command: the regular one first, then the silent one
    ''' (QuietUninstallString). Returns an empty string when neither is known.
    ''' </summary>
    Private Function CommandFor(ByVal entry As InstalledSoftware.Entry) As String
        Dim command As String = If(entry.UninstallCommand, "").Trim()
        If command.Length = 0 Then command = If(entry.QuietUninstallCommand, "").Trim()
        If command.Length = 0 Then Return ""

        ' Windows Installer packages register a modify-or-repair command by
        ' default. Swap it for uninstall so the product is actually removed.
        If command.IndexOf("msiexec", StringComparison.OrdinalIgnoreCase) >= 0 Then
            ' Replace is case-sensitive, so both cases are listed. For example, "MsiExec.exe
            ' /I{...}" becomes "MsiExec.exe /X{...}". The second line covers a switch followed by
            ' a space.
            command = command.Replace("/I{", "/X{").Replace("/i{", "/X{")
            command = command.Replace("/I ", "/X ").Replace("/i ", "/X ")
        End If
        Return command
    End Function

    '''<summary>
    ''' Separates a command line into the executable and its arguments. Prefers a
    ''' quoted executable path, then the text through ".exe", then the first word.
    ''' </summary>
    Private Sub SplitCommand(ByVal command As String, ByRef fileName As String, ByRef arguments As String)
        fileName = ""
        arguments = ""
        Dim text As String = command.Trim()
        If text.Length = 0 Then Return

        If text.StartsWith("""") Then
            ' The search starts at 1 so the opening quote is skipped. Without a closing quote, the
            ' whole text minus quotes is used as the file name, with no arguments.
            Dim closeQuote As Integer = text.IndexOf(""""c, 1)
            If closeQuote > 0 Then
                fileName = text.Substring(1, closeQuote - 1)
                arguments = text.Substring(closeQuote + 1).Trim()
            Else
                fileName = text.Trim(""""c)
            End If
            Return
        End If

        Dim extension As Integer = text.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)
        If extension >= 0 Then
            fileName = text.Substring(0, extension + 4)
            arguments = text.Substring(extension + 4).Trim()
            Return
        End If

        Dim gap As Integer = text.IndexOf(" "c)
        ' Text with no space is run as-is with no arguments. The text is already trimmed, so gap
        ' is never 0 here.
        If gap > 0 Then
            fileName = text.Substring(0, gap)
            arguments = text.Substring(gap + 1).Trim()
        Else
            fileName = text
        End If
    End Sub
End Module
