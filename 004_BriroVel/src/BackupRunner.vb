Imports System.IO
Imports System.Security.Cryptography
Imports System.Threading

''' <summary>
''' Runs one backup profile: copies every ticked folder into the destination, each under its own
''' name (a file already there with the same size and time is left as it is), checks each copy
''' against its original when the profile asks, then saves the extras it names (drivers,
''' recovery key, product key, Wi-Fi networks) beside them. A cancel stops it between files.
''' </summary>
Friend NotInheritable Class BackupRunner

    Private ReadOnly _profile As BackupProfile
    Private ReadOnly _progress As IProgress(Of BackupProgress)

    Friend Sub New(profile As BackupProfile, progress As IProgress(Of BackupProgress))
        _profile = profile
        _progress = progress
    End Sub

    ''' <summary>How many bytes the ticked folders hold, which is what a first run copies.</summary>
    Friend Shared Function EstimateTotalBytesAsync(profile As BackupProfile, token As CancellationToken) As Task(Of Long)
        Return Task.Run(Function() PlanCopies(profile, New List(Of String), token).Sum(Function(copy) New FileInfo(copy(0)).Length), token)
    End Function

    Friend Async Function RunAsync(token As CancellationToken) As Task(Of BackupOutcome)
        Dim outcome = Await Task.Run(Function() RunCoreAsync(token))
        ' Lets the progress reports still queued for the caller's thread arrive before the outcome.
        Await Task.Yield()
        Return outcome
    End Function

    Private Async Function RunCoreAsync(token As CancellationToken) As Task(Of BackupOutcome)
        Dim outcome As New BackupOutcome
        ' A destination that can't be made ends the run here, and BackupRunForm shows the reason.
        Directory.CreateDirectory(_profile.Destination)
        Try
            Report(0, 0, "Looking through the folders…")
            Dim copies = PlanCopies(_profile, outcome.Notes, token)
            For i = 0 To copies.Count - 1
                token.ThrowIfCancellationRequested()
                Report(i, copies.Count, $"Copying file {i + 1:N0} of {copies.Count:N0}: {Path.GetFileName(copies(i)(0))}")
                CopyOne(copies(i)(0), copies(i)(1), outcome)
            Next
            Await SaveExtrasAsync(outcome, token)
        Catch ex As OperationCanceledException
            outcome.Cancelled = True
        End Try
        Return outcome
    End Function

    Private Sub Report(value As Integer, maximum As Integer, message As String)
        _progress?.Report(New BackupProgress With {.Value = value, .Maximum = maximum, .Message = message})
    End Sub

    ''' <summary>Every file of the ticked folders paired with where its copy goes: {source, target}.</summary>
    Private Shared Function PlanCopies(profile As BackupProfile, notes As List(Of String), token As CancellationToken) As List(Of String())
        Dim copies As New List(Of String())
        For Each folder In profile.Folders.Where(Function(f) f.Included)
            Collect(folder.Path, Path.Combine(profile.Destination, Path.GetFileName(folder.Path.TrimEnd("\"c, "/"c))), copies, notes, token)
        Next
        Return copies
    End Function

    Private Shared Sub Collect(folder As String, target As String, copies As List(Of String()), notes As List(Of String), token As CancellationToken)
        token.ThrowIfCancellationRequested()
        Try
            For Each filePath In Directory.GetFiles(folder)
                copies.Add({filePath, Path.Combine(target, Path.GetFileName(filePath))})
            Next
            For Each child In Directory.GetDirectories(folder)
                ' Junctions (such as "My Music" inside Documents) lead elsewhere and are not followed.
                If (File.GetAttributes(child) And FileAttributes.ReparsePoint) = 0 Then
                    Collect(child, Path.Combine(target, Path.GetFileName(child)), copies, notes, token)
                End If
            Next
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            notes.Add("Skipped " & folder & ": " & ex.Message)
        End Try
    End Sub

    Private Sub CopyOne(source As String, target As String, outcome As BackupOutcome)
        Try
            Dim original As New FileInfo(source)
            Dim existing As New FileInfo(target)
            ' Within two seconds counts as the same time: FAT and exFAT backup drives keep times to two seconds.
            If existing.Exists AndAlso existing.Length = original.Length AndAlso Math.Abs((existing.LastWriteTimeUtc - original.LastWriteTimeUtc).TotalSeconds) < 2 Then
                outcome.FilesSkipped += 1
                Return
            End If
            Directory.CreateDirectory(existing.DirectoryName)
            original.CopyTo(target, True)
            ' The time is carried over so the next run sees the copy as unchanged.
            File.SetLastWriteTimeUtc(target, original.LastWriteTimeUtc)
            outcome.FilesCopied += 1
            If Not _profile.VerifyBackup Then Return
            If SameContent(source, target) Then
                outcome.FilesVerified += 1
            Else
                outcome.VerifyFailures += 1
                outcome.Notes.Add("The copy of " & source & " doesn't match the original.")
            End If
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            outcome.Failed = True
            outcome.Notes.Add("Couldn't copy " & source & ": " & ex.Message)
        End Try
    End Sub

    Private Shared Function SameContent(first As String, second As String) As Boolean
        Using sha = SHA256.Create(), a = File.OpenRead(first), b = File.OpenRead(second)
            Return sha.ComputeHash(a).SequenceEqual(sha.ComputeHash(b))
        End Using
    End Function

    Private Async Function SaveExtrasAsync(outcome As BackupOutcome, token As CancellationToken) As Task
        If _profile.IncludeDrivers Then
            Report(0, 0, "Saving the system drivers…")
            Try
                Using export = SystemToolsService.StartDriverExport(Path.Combine(_profile.Destination, "Drivers"),
                                                                     Path.Combine(Path.GetTempPath(), "IXRORIO_BackupDrivers_output.log"))
                    If export Is Nothing Then
                        outcome.Notes.Add("The system drivers weren't saved: the administrator prompt was declined.")
                    Else
                        While Not export.WaitForExit(500)
                            token.ThrowIfCancellationRequested()
                        End While
                    End If
                End Using
            Catch ex As Exception When Not TypeOf ex Is OperationCanceledException
                outcome.Notes.Add("The system drivers couldn't be saved: " & ex.Message)
            End Try
        End If
        If _profile.IncludeRecoveryKey Then Await SaveTextAsync(outcome, "encryption recovery key", "BitLocker Recovery Key.txt", AddressOf BitLockerService.BuildRecoveryKeyTextAsync)
        If _profile.IncludeProductKey Then Await SaveTextAsync(outcome, "Windows product key", "Windows Product Key.txt", AddressOf ProductKeyService.BuildProductKeyTextAsync)
        If _profile.IncludeWifi Then
            Await SaveTextAsync(outcome, "known Wi-Fi networks", "Wi-Fi Networks.txt",
                Function() Task.Run(Function() String.Join(vbCrLf, WifiPasswordForm.ReadSavedNetworks().Select(Function(n) n.Key & " : " & n.Value))))
        End If
    End Function

    Private Async Function SaveTextAsync(outcome As BackupOutcome, what As String, fileName As String, read As Func(Of Task(Of String))) As Task
        Report(0, 0, "Saving the " & what & "…")
        Try
            Dim text = Await read()
            If String.IsNullOrEmpty(text) Then
                outcome.Notes.Add("No " & what & " was found to save.")
            Else
                File.WriteAllText(Path.Combine(_profile.Destination, fileName), text)
            End If
        Catch ex As Exception
            outcome.Notes.Add("The " & what & " couldn't be saved: " & ex.Message)
        End Try
    End Function

    ''' <summary>A byte count as a short readable size: "512 bytes", "1.5 KB", "1.5 GB".</summary>
    Friend Shared Function FormatBytes(bytes As Long) As String
        If bytes < 1024 Then Return bytes.ToString("N0") & " bytes"
        Dim units() As String = {"KB", "MB", "GB", "TB", "PB"}
        Dim value As Double = bytes
        Dim unitIndex As Integer = -1
        Do
            value /= 1024
            unitIndex += 1
        Loop While value >= 1024 AndAlso unitIndex < units.Length - 1
        Return value.ToString("0.0") & " " & units(unitIndex)
    End Function

End Class
