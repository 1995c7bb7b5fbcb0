Imports System.Runtime.InteropServices
Imports System.Net.NetworkInformation

Partial Friend Class NetworkInfoForm
    Inherits Form

#Region "Repairs - flush the DNS cache, release and renew the lease"

    '' The two safe toolbox repairs: flush the DNS cache and release then
    '' renew the network lease. Each repair runs in the background on this
    '' machine's own System32, and only one runs at a time. They need
    '' administrator rights, so they are lifted with a single Windows prompt;
    '' when the program already has them it runs with no prompt at all. The
    '' point of every one is "fix the laptop while it is in the user's hands."

    ''' <summary>
    ''' Runs one repair tool on the user's PC. Runs the command in the background
    ''' so the screen never freezes, and reports the result both on the button
    ''' and in the status line below it.
    ''' </summary>
    ''' <param name="source">The clicked button - its label doubles as the
    ''' "working" indicator.</param>
    Private Async Sub RunRepair(source As Button, tool As String,
                                arguments As String(),
                                description As String, needsRestart As Boolean)
        ' Async Sub, so a second click can re-enter while the first repair awaits; the flag turns
        ' it away.
        If _repairRunning Then Return
        _repairRunning = True
        ' Saved here so Finally can put the label back after it serves as the "Working…"
        ' indicator.
        Dim buttonText = source.Text
        source.Text = "Working…"
        SetRepairEnabled(False)
        LabelRepairStatus.Text = description & "…"
        Try
            '' The tool itself - resolved from the built-in System32 folder, not
            '' the PATH - and a helper that runs it with nothing on screen at all.
            Dim toolPath = IO.Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.System), tool)
            ' The lambda carries toolPath and arguments, so Task.Run can run it off the UI thread.
            Dim runHidden As Func(Of ProcessRunner.ProcessResult) = Function() ProcessRunner.RunHidden(toolPath, arguments)

            Dim result As ProcessRunner.ProcessResult
            If Elevation.IsElevated Then
                '' Already administrator: run right here with nothing on screen.
                '' The captured output is only ever read to explain a failure, but
                '' reading it through the runner keeps the window from lingering.
                result = Await Task.Run(runHidden)
            Else
                '' One Windows prompt lifts the tool, and the box stays hidden.
                ProcessRunner.LaunchToolElevated(toolPath, arguments)
                ' Without elevation there is no exit code to read, so only "started" is reported.
                ' Return still runs Finally, which restores the buttons at once.
                LabelRepairStatus.Text = description & " — started." &
                    If(needsRestart, " Restart the computer once it finishes.", "")
                Return
            End If
            ' The form may have closed during the Await; its controls must not be touched then.
            If IsDisposed Then Return
            If result.ExitCode = 0 Then
                LabelRepairStatus.Text = description & " — done." &
                    If(needsRestart, " Restart the computer for it to take effect.", "")
            Else
                '' Windows refused or hit an error - say so plainly rather than
                '' reporting success that did not happen.
                Dim detail = (result.StandardError & result.StandardOutput).Trim()
                ' Only the first line of the output is shown, to keep the status to one line.
                ' Empty output ends the message with a period.
                LabelRepairStatus.Text = description & " — Windows reported an error" &
                    If(detail.Length > 0, ": " & FirstLine(detail), ".")
            End If
        Catch ex As Exception
            '' A missing tool, permissions or anything else underneath - say so plainly.
            If Not IsDisposed Then LabelRepairStatus.Text = description & " — " & ex.Message
        Finally
            ' Cleared before the IsDisposed check, so the flag always resets, even on a closed
            ' form.
            _repairRunning = False
            If Not IsDisposed Then
                source.Text = buttonText
                SetRepairEnabled(True)
                '' A renew leaves a fresh lease on the wire; show it on this box.
                RefreshIpConfig()
            End If
        End Try
    End Sub


#End Region

End Class
