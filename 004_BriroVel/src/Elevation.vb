Imports System.ComponentModel
Imports System.Security.Principal

''' <summary>
''' Privilege helpers: detects administrator rights and restarts the application
''' elevated when needed.
''' </summary>
Friend Module Elevation

    ''' <summary>The internal argument used to distinguish self-restart launches from normal launches.</summary>
    Friend Const RestartArgument As String = "--elevated-restart"

    ''' <summary>Returns True when this process has the local Administrator token.</summary>
    Friend Function IsElevated() As Boolean
        Try
            Using identity = WindowsIdentity.GetCurrent()
                Return New WindowsPrincipal(identity).IsInRole(WindowsBuiltInRole.Administrator)
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>Returns True when the current process was started by the elevated self-restart path.</summary>
    Friend Function IsElevatedRestart() As Boolean
        Return Environment.GetCommandLineArgs().Skip(1).
            Any(Function(argument) String.Equals(argument, RestartArgument, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Starts a new elevated instance through the shell's runas verb and returns False
    ''' when Windows cancels the prompt or the launch fails.
    ''' </summary>
    Friend Function RestartElevated() As Boolean
        Try
            Dim startInfo As New ProcessStartInfo(Application.ExecutablePath) With {
                .UseShellExecute = True,
                .Verb = "runas",
                .WorkingDirectory = AppContext.BaseDirectory
            }
            Dim arguments As New List(Of String) From {RestartArgument}

            For Each argument In Environment.GetCommandLineArgs().Skip(1)
                If Not String.Equals(argument, RestartArgument, StringComparison.OrdinalIgnoreCase) Then
                    arguments.Add(argument)
                End If
            Next
            startInfo.Arguments = ProcessRunner.JoinArguments(arguments)

            Process.Start(startInfo)
            Return True
        Catch e As Win32Exception When e.NativeErrorCode = 1223
            Return False
        Catch
            Return False
        End Try
    End Function

End Module
