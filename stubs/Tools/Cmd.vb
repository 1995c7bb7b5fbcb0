' Stand-in for cmd.exe /c and /k: runs the command line as cmd does. Commands joined by & run in
' turn, each with its > / >> / 2>&1 redirections (nul discards); echo, if exist, rd, ren and
' timeout are cmd's own; a .cmd or .bat file runs line by line; any other command starts the
' program of that name (or name.exe) on the PATH, which here is the tools stand-in.
Imports System.IO
Imports System.Text.RegularExpressions

Module Cmd

    Friend Function Run(args As String()) As Integer
        Dim at = Array.FindIndex(args, Function(a) a.Equals("/c", StringComparison.OrdinalIgnoreCase) OrElse a.Equals("/k", StringComparison.OrdinalIgnoreCase))
        Return If(at < 0, 0, Line(args.Skip(at + 1).ToList(), Console.Out, Console.Error))
    End Function

    ''' <summary>One command line as words: the commands between the &amp;s in turn; the last one's exit code.</summary>
    Private Function Line(words As List(Of String), output As TextWriter, errors As TextWriter) As Integer
        Dim code = 0, part As New List(Of String)
        For Each word In words.Concat({"&"})
            If word <> "&" Then part.Add(word) : Continue For
            If part.Count > 0 Then code = Redirected(part, output, errors)
            part = New List(Of String)
        Next
        Return code
    End Function

    Private Function Redirected(words As List(Of String), output As TextWriter, errors As TextWriter) As Integer
        Dim target As String = Nothing, append = False, both = False, command As New List(Of String)
        For i = 0 To words.Count - 1
            If words(i) = ">" OrElse words(i) = ">>" Then
                append = words(i) = ">>" : target = words(i + 1) : i += 1
            ElseIf words(i) = "2>&1" Then
                both = True
            Else
                command.Add(words(i))
            End If
        Next
        If target Is Nothing Then Return Execute(command, output, errors)
        Using file As TextWriter = If(target.Equals("nul", StringComparison.OrdinalIgnoreCase), TextWriter.Null, New StreamWriter(target, append))
            Return Execute(command, file, If(both, file, errors))
        End Using
    End Function

    Private Function Execute(words As List(Of String), output As TextWriter, errors As TextWriter) As Integer
        If words.Count = 0 Then Return 0
        Dim name = words(0).TrimStart("@"c).ToLowerInvariant(), rest = words.Skip(1).ToList()
        Dim paths = rest.Where(Function(w) Not w.StartsWith("/")).ToList()
        Select Case name
            Case "echo" : If rest.Count <> 1 OrElse rest(0).ToLowerInvariant() <> "off" Then output.WriteLine(String.Join(" ", rest))
            Case "echo." : output.WriteLine()
            Case "if"
                If rest.Count > 2 AndAlso rest(0).ToLowerInvariant() = "exist" AndAlso (File.Exists(rest(1)) OrElse Directory.Exists(rest(1))) Then
                    Return Execute(rest.Skip(2).ToList(), output, errors)
                End If
            Case "rd", "rmdir" : Directory.Delete(paths(0), rest.Contains("/s"))
            Case "ren", "rename" : Directory.Move(paths(0), Path.Combine(Path.GetDirectoryName(paths(0)), paths(1)))
            Case "timeout" : Threading.Thread.Sleep(1000 * CInt(rest(rest.IndexOf("/t") + 1)))
            Case Else
                If name.EndsWith(".cmd") OrElse name.EndsWith(".bat") Then
                    Dim code = 0
                    For Each entry In File.ReadAllLines(words(0))
                        code = Line(Regex.Matches(entry, """[^""]*""|\S+").Cast(Of Match)().Select(Function(m) m.Value.Trim(""""c)).ToList(), output, errors)
                    Next
                    Return code
                End If
                Return Start(words, output, errors)
        End Select
        Return 0
    End Function

    ''' <summary>Starts a program found on the PATH by its name or name.exe, passing on its output.</summary>
    Private Function Start(words As List(Of String), output As TextWriter, errors As TextWriter) As Integer
        Dim arguments = String.Join(" ", words.Skip(1).Select(Function(w) """" & w.Replace("\", "\\").Replace("""", "\""") & """"))
        For Each name In {words(0), words(0) & ".exe"}
            Try
                Using p = Process.Start(New ProcessStartInfo(name, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                    Dim errorText = p.StandardError.ReadToEndAsync()
                    output.Write(p.StandardOutput.ReadToEnd())
                    errors.Write(errorText.Result)
                    p.WaitForExit()
                    Return p.ExitCode
                End Using
            Catch ex As ComponentModel.Win32Exception
            End Try
        Next
        errors.WriteLine("'" & words(0) & "' is not recognized as an internal or external command," & vbCrLf & "operable program or batch file.")
        Return 9009
    End Function

End Module
