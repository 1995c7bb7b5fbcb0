' Entry point that lets only one setup run per session. A named mutex decides whether to run the
' wizard or to bring the existing copy's window forward. Exceptions from startup and from the UI
' thread both go to ReportFailure, which writes the details to a log in the config directory and
' shows them.
Imports System.IO
Imports System.Threading

Friend Module Program
    ''' <summary>
    ''' The "Local\" prefix scopes the mutex name to the current logon session.
    ''' </summary>
    Private Const InstanceName As String = "Local\IxmeRio"

    <STAThread>
    Friend Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' This is registered before Application.Run, so exceptions on the UI thread are reported
        ' here instead of through the default dialog.
        AddHandler Application.ThreadException,
            Sub(sender As Object, e As ThreadExceptionEventArgs)
                ReportFailure(e.Exception)
            End Sub

        Dim mutex As Mutex = Nothing
        Try
            Dim created As Boolean
            ' Ownership is only taken when this call creates the mutex. When created is False,
            ' another instance already holds the name.
            mutex = New Mutex(True, InstanceName, created)
            If Not created Then
                ActivateExistingWindow()
                Return
            End If

            AppPaths.EnsureConfigDirectory()
            ThemeManager.Initialize()
            Application.Run(New MainForm())
        Catch ex As Exception
            ReportFailure(ex)
        Finally
            ' ReleaseMutex throws when this thread does not own the mutex, as on the
            ' second-instance path, so the error is swallowed before Dispose.
            Try
                mutex?.ReleaseMutex()
            Catch
            End Try
            mutex?.Dispose()
        End Try
    End Sub

    Private Sub ActivateExistingWindow()
        Try
            Dim current = Process.GetCurrentProcess()
            ' Processes are matched by name, and the first other one with a main window is
            ' activated. Each Process object is disposed in Finally, even on Continue or Return.
            For Each other In Process.GetProcessesByName(current.ProcessName)
                Try
                    If other.Id = current.Id Then Continue For
                    If other.MainWindowHandle = IntPtr.Zero Then Continue For
                    ' RestoreWindow restores the window if minimized before it is brought to the front.
                    NativeMethods.ShowWindow(other.MainWindowHandle, NativeMethods.RestoreWindow)
                    NativeMethods.SetForegroundWindow(other.MainWindowHandle)
                    Return
                Finally
                    other.Dispose()
                End Try
            Next
        Catch
        End Try
    End Sub

    Private Sub ReportFailure(ex As Exception)
        ' Report why setup could not start instead of exiting silently, so the failure
        ' is actionable for the kiosk technician.
        Dim detail As String
        Try
            detail = ex.GetType().Name & ": " & ex.Message & vbCrLf & vbCrLf & (If(ex.StackTrace, "(no stack trace)"))
            If ex.InnerException IsNot Nothing Then
                detail &= vbCrLf & vbCrLf & "Inner: " & ex.InnerException.GetType().Name & ": " & ex.InnerException.Message & vbCrLf & ex.InnerException.StackTrace
            End If
        Catch
            detail = "(the error could not be described)"
        End Try

        Dim logPath As String = ""
        Try
            ' The directory is ensured again because startup may have failed before it existed.
            ' Any failure clears logPath, so the message then leaves out the saved-to line.
            AppPaths.EnsureConfigDirectory()
            logPath = IO.Path.Combine(AppPaths.ConfigDirectory, "SetupError.txt")
            File.WriteAllText(logPath, DateTime.Now.ToString() & vbCrLf & detail)
        Catch
            logPath = ""
        End Try

        Try
            Dim message = "Setup could not start." & vbCrLf & vbCrLf & detail
            If logPath.Length > 0 Then message &= vbCrLf & vbCrLf & "Saved to: " & logPath
            MessageBox.Show(message, "Calsarex Computers Support | Setup", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch
        End Try
    End Sub
End Module
