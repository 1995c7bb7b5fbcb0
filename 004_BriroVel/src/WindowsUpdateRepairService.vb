Module WindowsUpdateRepairService

    ' The usual cause: the cache is corrupt or a bad update is stuck mid-install. Clearing the
    ' download cache lets Windows fetch everything again and start fresh. Afterwards the folders
    ' are checked to confirm whether the repair really took effect.
    Private ReadOnly UpdateServices() As String =
        {"wuauserv", "bits", "cryptsvc", "msiserver"}

    Private Function TargetFolders() As String()
        Dim windowsDir As String =
            Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        Return {
            IO.Path.Combine(windowsDir, "SoftwareDistribution"),
            IO.Path.Combine(windowsDir, "System32", "catroot2")
        }
    End Function

    Private Function BuildScript() As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine("@echo off")
        sb.AppendLine("echo BriroVel - Windows Update repair")
        sb.AppendLine("echo.")
        sb.AppendLine("echo Stopping update services...")
        For Each svc In UpdateServices
            sb.AppendLine("net stop " & svc & " /y")
        Next
        sb.AppendLine("echo.")
        ' Give the stopped services time to release their files before the folders are renamed.
        sb.AppendLine("timeout /t 3 /nobreak > nul")
        sb.AppendLine("echo Moving the download cache and catalogue aside...")
        For Each folder In TargetFolders()
            Dim old As String = folder & ".ixrorio.old"
            ' ren fails when the target name is taken, so any backup left from an earlier run is
            ' removed first.
            sb.AppendLine("if exist """ & old & """ rd /s /q """ & old & """")
            sb.AppendLine("if exist """ & folder & """ ren """ & folder &
                          """ """ & IO.Path.GetFileName(old) & """")
            ' If the first rename failed, for example because a service still held a file, wait
            ' three seconds and try once more; the retry runs only while the folder still exists.
            sb.AppendLine("if exist """ & folder & """ timeout /t 3 /nobreak > nul")
            sb.AppendLine("if exist """ & folder & """ ren """ & folder &
                          """ """ & IO.Path.GetFileName(old) & """")
        Next
        sb.AppendLine("echo.")
        sb.AppendLine("echo Starting update services...")
        For Each svc In UpdateServices
            sb.AppendLine("net start " & svc)
        Next
        sb.AppendLine("echo.")
        sb.AppendLine("echo Done.")
        Return sb.ToString()
    End Function

    ' The ground truth, checked from this process: is each update folder moved aside, gone or
    ' empty? The services are running again by now and may already have recreated the folders.
    Private Function Verify() As RepairOutcome
        For Each folder In TargetFolders()
            Try
                If Not IO.Directory.Exists(folder) Then Continue For
                If IO.Directory.Exists(folder & ".ixrorio.old") Then Continue For
                ' A missing folder or one moved aside counts as repaired, but one that exists,
                ' was not moved aside and still has entries does not.
                If IO.Directory.GetFileSystemEntries(folder).Length > 0 Then
                    Return RepairOutcome.Incomplete
                End If
            Catch ex As Exception
                ' A folder that cannot be read is reported as Incomplete, not Failed.
                Return RepairOutcome.Incomplete
            End Try
        Next
        Return RepairOutcome.Completed
    End Function

    Private Function ReadLog(logPath As String) As String
        Try
            If Not IO.File.Exists(logPath) Then Return ""
            Return IO.File.ReadAllText(logPath).Replace("[IXRORIO_DONE]", "").Trim()
        Catch
            Return ""
        End Try
    End Function

    Private Sub Delete(path As String)
        Try
            If IO.File.Exists(path) Then IO.File.Delete(path)
        Catch
        End Try
    End Sub

    Friend Enum RepairOutcome
        ' Both update folders are moved aside, gone or empty.
        Completed
        ' The UAC prompt was declined.
        Cancelled
        ' An update folder still holds entries or could not be checked.
        Incomplete
        Failed
    End Enum

    Friend NotInheritable Class RepairResult
        ''' <summary>
        ''' Any path that never sets Outcome reports Failed.
        ''' </summary>
        Friend Property Outcome As RepairOutcome = RepairOutcome.Failed
        Friend Property LogText As String = ""
        Friend ReadOnly Property Succeeded As Boolean
            Get
                Return Outcome = RepairOutcome.Completed
            End Get
        End Property
    End Class

    Friend Async Function RunAsync() As Task(Of RepairResult)
        Dim result As New RepairResult
        Dim scriptPath As String =
            IO.Path.Combine(IO.Path.GetTempPath(), "IXRORIO_WUReset_" & Guid.NewGuid().ToString("N") & ".cmd")
        Dim logPath As String =
            IO.Path.Combine(IO.Path.GetTempPath(), "IXRORIO_WUReset_" & Guid.NewGuid().ToString("N") & ".log")
        Try
            IO.File.WriteAllText(scriptPath, BuildScript(), Text.Encoding.Default)

            Dim runner As Process =
                ProcessRunner.StartElevatedToLogFile("""" & scriptPath & """", logPath)
            ' A Nothing runner is reported as Cancelled, and no check is made.
            If runner Is Nothing Then
                result.Outcome = RepairOutcome.Cancelled
                Return result
            End If
            Await WaitForExitAsync(runner).ConfigureAwait(False)

            result.LogText = ReadLog(logPath)
            ' The outcome comes from the folders themselves, not from the script's exit code or
            ' log.
            result.Outcome = Verify()
            Return result
        Catch ex As Exception
            result.Outcome = RepairOutcome.Failed
            result.LogText = ex.Message
            Return result
        Finally
            ' Both temp files are removed on every path, including cancel and error.
            Delete(scriptPath)
            Delete(logPath)
        End Try
    End Function

    Private Async Function WaitForExitAsync(runner As Process) As Task
        Try
            Await runner.WaitForExitAsync().ConfigureAwait(False)
        Catch ex As Exception
        Finally
            Try
                runner.Dispose()
            Catch
            End Try
        End Try
    End Function

End Module
