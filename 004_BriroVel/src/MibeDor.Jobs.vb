' Runs three maintenance jobs from the control, and each job asks for confirmation before it
' starts. Exporting the System log saves it to a path the user picks. OfferCrashDumps can then zip
' the crash dumps together with that log, remove the separate CSV, and record the archive in
' _exportArchive before OfferToSendIn is called. The icon cache rebuild and the Windows Update
' reset show a wait cursor while their service runs, then build a message from the counts or
' outcome it returns. After long steps the code checks IsDisposed, because the control may have
' closed in the meantime.
Imports System.IO
Imports Microsoft.Win32

Partial Friend Class MibeDor
    Inherits UserControl

#Region " System Log Export "

    ''' <summary>
    ''' Exports the System event log to a file the user chooses.
    ''' </summary>
    Private Async Sub ExportSystemLog()
        ' Cleared first so that _exportArchive holds a path only when this run's zip succeeds;
        ' every earlier return leaves it empty.
        Me._exportArchive = ""

        Dim dialog As New SaveFileDialog()
        ' Declared outside the Using block so the chosen path is still available after the dialog
        ' is disposed.
        Dim chosen As String = Nothing
        Using dialog
            dialog.RestoreDirectory = True
            dialog.Title = "Export the System event log"
            dialog.Filter = "Readable list (*.csv)|*.csv|Event log (*.evtx)|*.evtx"
            dialog.FilterIndex = 1
            dialog.DefaultExt = "csv"
            dialog.AddExtension = True
            dialog.OverwritePrompt = true
            dialog.FileName = "IXRORIO Local System Log.csv"
            ' A failure to set the starting folder only loses the desktop default, not the export.
            Try
                dialog.InitialDirectory = AppPaths.DesktopDirectory
            Catch
            End Try

            If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            chosen = dialog.FileName
        End Using

        Dim result As ProcessRunner.ProcessResult
        Try
            ' A thrown exception is reported and ends the job here, while a process that ran but
            ' failed is handled below.
            result = ExportProgressForm.RunExport(Me, "System", chosen)
        Catch ex As Exception
            MessageBox.Show(Me, "The log couldn't be exported: " & ex.Message,
                            "Export System Log", MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            Exit Sub
        End Try
        If Me.IsDisposed Then Exit Sub

        If Not result.Succeeded Then
            ' The error and output text are joined and trimmed; if both are empty, the message
            ' falls back to the exit code, so code 5 with no text gives "wevtutil reported error
            ' 5."
            Dim detail = (result.StandardError & result.StandardOutput).Trim()
            MessageBox.Show(Me, "The log couldn't be exported." & vbCrLf & vbCrLf &
                            If(detail.Length > 0, detail,
                               "wevtutil reported error " & CStr(result.ExitCode) & "."),
                            "Export System Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Returns text to append to the final message, or an empty string when the user declines,
        ' nothing is found or the control is gone, so a problem with the dumps never stops the
        ' export report.
        Dim sent = Await OfferCrashDumps(chosen)

        ' When the zip step deleted the CSV, the file no longer exists at chosen, so the generic
        ' sentence is used and the archive path comes from sent.
        Dim sentence = If(File.Exists(chosen),
                          "The System log was saved to:" & vbCrLf & chosen,
                          "The System log was exported.")

        If MessageBox.Show(Me, sentence & sent & vbCrLf & vbCrLf & "Open the folder now?",
                           "Export System Log",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
            Try
                ' The archive is written to the same folder, so opening it works whether or not
                ' the CSV survived; launch failures are ignored.
                ProcessRunner.LaunchTool("explorer.exe", Path.GetDirectoryName(chosen))
            Catch
            End Try
        End If

        OfferToSendIn()
    End Sub

    ''' <summary>
    ''' Offers to gather the machine's crash dump files and zip them with the log the export
    ''' just wrote. Declining, or having nothing to send, returns no message.
    ''' </summary>
    Private Async Function OfferCrashDumps(logPath As String) As Task(Of String)
        Dim dumps As List(Of SystemToolsService.DumpFile)
        Try
            ' The scan runs on a worker thread, and any error there is treated the same as finding
            ' no dumps.
            dumps = Await Task.Run(Function() SystemToolsService.FindDumpFiles())
        Catch ex As Exception
            Return ""
        End Try
        If Me.IsDisposed OrElse dumps Is Nothing OrElse dumps.Count = 0 Then Return ""

        Dim totalBytes = SystemToolsService.TotalBytes(dumps)
        ' The count picks singular or plural, so 1 gives "1 crash dump file" and 3 gives "3 crash
        ' dump files".
        Dim answer = MessageBox.Show(Me,
                         CStr(dumps.Count) & " crash dump file" &
                         If(dumps.Count = 1, "", "s") &
                         " were found on this computer, " & BackupRunner.FormatBytes(totalBytes) &
                         " in total." & vbCrLf & vbCrLf &
                         "Zip them up with the log?" & vbCrLf & vbCrLf &
                         "These name the driver or program that crashed, which the log on its " &
                         "own does not. They compress well, and one file is easier to put on " &
                         "a flash drive or a network share.",
                         "Export System Log", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> DialogResult.Yes Then Return ""

        ' The archive goes beside the log and takes its name, e.g. "IXRORIO Local System Log.csv"
        ' gives "IXRORIO Local System Log Export.zip" in the same folder.
        Dim archive As String = Path.Combine(
            Path.GetDirectoryName(logPath),
            Path.GetFileNameWithoutExtension(logPath) & " Export.zip")

        Dim zipped As SystemToolsService.DumpCopyResult
        Try
            ' The log path is passed along so the log can go into the archive with the dumps; an
            ' exception becomes a note in the final message rather than its own dialog.
            zipped = ExportProgressForm.RunZip(Me, dumps, archive, logPath)
        Catch ex As Exception
            Return vbCrLf & vbCrLf & "The crash dumps could not be zipped: " & ex.Message
        End Try
        If Me.IsDisposed Then Return ""

        ' Zero copied dumps counts as a failed zip, so the CSV stays and _exportArchive remains
        ' empty.
        If zipped.Copied = 0 Then
            Return vbCrLf & vbCrLf & "The crash dumps could not be zipped - they may be in use."
        End If

        ' The log is inside the zip now, so the separate CSV is removed.
        Dim csvGone As Boolean = False
        ' The CSV is deleted only when the result says the log is inside the archive, so the only
        ' copy isn't removed when it was left out.
        If zipped.LogIncluded Then
            Try
                File.Delete(logPath)
                csvGone = True
            Catch ex As Exception
                ' If it can't be removed, it stays beside the archive.
            End Try
        End If

        Me._exportArchive = zipped.Archive

        Dim report = vbCrLf & vbCrLf &
                     CStr(zipped.Copied) & " crash dump file" &
                     If(zipped.Copied = 1, "", "s") & " zipped with the log into:" & vbCrLf &
                     zipped.Archive
        ' The size line is added only when the archive size is positive; both sizes go through
        ' BackupRunner.FormatBytes.
        If zipped.ArchiveBytes > 0 Then
            report += vbCrLf & "(" & BackupRunner.FormatBytes(zipped.SourceBytes) &
                      " of dumps compressed to " & BackupRunner.FormatBytes(zipped.ArchiveBytes) & ")"
        End If
        If csvGone Then report += vbCrLf & vbCrLf &
            "The separate CSV has been removed - the log is inside the zip."
        ' A dump that fails to be added does not undo the others; with 3 copied and 1 failed, the
        ' report names the archive and adds "1 could not be added".
        If zipped.Failed > 0 Then report += vbCrLf & vbCrLf &
            CStr(zipped.Failed) & " could not be added - in use, or gone since the list was made."
        Return report
    End Function

#End Region

#Region " Icon Cache "

    ''' <summary>
    ''' Clears the per-user icon cache and restarts Windows Explorer so it rebuilds it.
    ''' </summary>
    Private Async Sub RebuildIconCache()
        Dim confirm = MessageBox.Show(Me,
            "Rebuild the icon cache?" & vbCrLf & vbCrLf &
            "This clears the files Windows keeps its icons in and restarts Windows Explorer, " &
            "so the desktop and taskbar will disappear for a moment and come back." & vbCrLf & vbCrLf &
            "Open File Explorer windows will close. Other programs are not affected.",
            "Rebuild Icon Cache", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If confirm <> DialogResult.Yes Then Exit Sub

        ' Saved so the cursor is restored whether the rebuild returns or throws.
        Dim originalCursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        Dim result As SystemToolsService.IconCacheResult
        Try
            result = Await Task.Run(Function() SystemToolsService.RebuildIconCache())
        Catch ex As Exception
            Me.Cursor = originalCursor
            MessageBox.Show(Me, "The icon cache couldn't be rebuilt: " & ex.Message,
                            "Rebuild Icon Cache", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        Finally
            Me.Cursor = originalCursor
        End Try
        If Me.IsDisposed Then Exit Sub

        ' With nothing deleted, the message splits two ways: a Locked count above zero means files
        ' were held open, while zero locked means there were none to remove.
        If result.Deleted = 0 Then
            MessageBox.Show(Me,
                "No icon cache files could be removed." & vbCrLf & vbCrLf &
                If(result.Locked > 0,
                   "They are in use by something other than Windows Explorer. Signing out and " &
                   "back in, then running this again, usually clears them.",
                   "There were none to remove, so the icons are being drawn from somewhere " &
                   "else - a damaged shortcut or the program's own icon file."),
                "Rebuild Icon Cache", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim report = CStr(result.Deleted) & " cache file" & If(result.Deleted = 1, "", "s") &
                     " removed." & vbCrLf & vbCrLf &
                     "Windows will rebuild them as it draws each icon again."
        ' A partial result is still reported as information, so Deleted 4 with Locked 1 gives "4
        ' cache files removed." followed by "1 could not be removed...".
        If result.Locked > 0 Then report += vbCrLf & vbCrLf &
            CStr(result.Locked) & " could not be removed because something still had them open."
        If Not result.ExplorerRestarted Then report +=
            vbCrLf & vbCrLf & "Windows Explorer did not restart on its own. Press Ctrl+Shift+Esc, " &
            "then File > Run new task, and enter explorer."
        ' The Start menu keeps its own list of programs, rebuilt only at sign-in.
        report += vbCrLf & vbCrLf & "Desktop and taskbar icons are redrawn straight away." & vbCrLf & vbCrLf &
            "The Start menu is not: its list of programs is rebuilt only at sign-in, so an icon " &
            "that is wrong there will stay wrong until this PC is signed out and back in."

        MessageBox.Show(Me, report, "Rebuild Icon Cache", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region " Windows Update Repair "

    ''' <summary>
    ''' Resets Windows Update by stopping its services, clearing the downloaded update files
    ''' and starting the services again. Nothing that is already installed is touched.
    ''' </summary>
    Private Async Sub ButtonRepairUpdates_Click(sender As Object, e As EventArgs) Handles ButtonRepairUpdates.Click
        Dim confirm = MessageBox.Show(Me,
            "This resets Windows Update: it stops the update services, clears the downloaded " &
            "update files, and starts the services again." & vbCrLf & vbCrLf &
            "Nothing already installed is removed, and Windows downloads what it needs again " &
            "on the next check." & vbCrLf & vbCrLf &
            "Don't run this while an update is installing. Continue?",
            "Repair Windows Update", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If confirm <> DialogResult.Yes Then Exit Sub

        ' Disabled so a second reset can't start during this one; it is enabled again in Finally
        ' only if the control still exists.
        ButtonRepairUpdates.Enabled = False
        Dim originalCursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        Dim result As WindowsUpdateRepairService.RepairResult = Nothing
        Try
            ' Failures the service reports come back in result.Outcome, while thrown exceptions
            ' are reported in the Catch.
            result = Await WindowsUpdateRepairService.RunAsync()
        Catch ex As Exception
            ' A thrown exception is reported here and leaves result as Nothing, which ends below.
            result = Nothing
            If Not Me.IsDisposed Then
                Me.Cursor = originalCursor
                MessageBox.Show(Me, "Windows Update could not be reset: " & ex.Message,
                                "Repair Windows Update", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Finally
            ' The control may have been disposed while the reset was running.
            If Not Me.IsDisposed Then
                Me.Cursor = originalCursor
                ButtonRepairUpdates.Enabled = True
            End If
        End Try
        ' Stops here when the control was closed during the reset or when the Catch has already
        ' reported an exception.
        If Me.IsDisposed OrElse result Is Nothing Then Exit Sub

        ' Cancelled shows nothing, and any outcome other than the three named here gets the
        ' generic failure message.
        Select Case result.Outcome
            Case WindowsUpdateRepairService.RepairOutcome.Completed
                MessageBox.Show(Me,
                    "Windows Update has been reset." & vbCrLf & vbCrLf &
                    "Restart the computer, then check for updates again.",
                    "Repair Windows Update", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case WindowsUpdateRepairService.RepairOutcome.Cancelled
                ' Leave it.
            Case WindowsUpdateRepairService.RepairOutcome.Incomplete
                MessageBox.Show(Me,
                    "Windows Update was only partly reset - something on the machine was still " &
                    "holding the update files open." & vbCrLf & vbCrLf &
                    "Restart the computer and run this again.",
                    "Repair Windows Update", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case Else
                MessageBox.Show(Me,
                    "Windows Update could not be reset." & vbCrLf & vbCrLf &
                    "Try running DISM and then SFC first, then this again.",
                    "Repair Windows Update", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Select
    End Sub

#End Region

End Class
