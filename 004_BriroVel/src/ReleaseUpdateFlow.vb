''' <summary>
''' Drives the app's self-update: it reads a published build number, compares it with the running
''' build, downloads the installer into a release folder, and then asks the user whether to install
''' now or at the next start. RunAutomaticCheckAsync runs NewerBuildAsync, DownloadAsync and
''' PromptAndApply in that order and stops at the first step that yields nothing. A module-level
''' flag limits the automatic run to one attempt per session. LastError is shared state that
''' DownloadAsync clears and fills, so callers read it after an empty result. Network, folder and
''' launch failures come back as Nothing, an empty string or False.
''' </summary>
Module ReleaseUpdateFlow


  ' One auto-check per session

  Private _autoRunDone As Boolean

  ' Last failure reason from the download step

  Friend Property LastError As String = ""



  ' Show the choice dialog for an update already on disk

  Friend Function PromptAndApply(owner As IWin32Window, installerPath As String) As Boolean
    Using dlg As New UpdateWhenForm
      ' Any result other than OK, such as closing the dialog, discards the downloaded installer by
      ' removing the release folder.
      If dlg.ShowDialog(owner) <> DialogResult.OK Then
        SystemToolsService.RemoveReleaseDownloadFolder()
        Return False
      End If
      ' True is returned only after the installer process has been started; every other path
      ' through this function returns False.
      If dlg.InstallNow Then
        Try
          ProcessRunner.LaunchTool(installerPath, {"/silent", "/LAUNCH=1"})
          Return True
        Catch ex As Exception
          MessageBox.Show(owner, "The installer could not be started.", "Install Update", MessageBoxButtons.OK, MessageBoxIcon.Warning)
          Return False
        End Try
      End If
      ' Deferred install: the installer stays in the release folder and is recorded as pending,
      ' which RunAutomaticCheckAsync later sees through UpdateIsPending.
      If SystemToolsService.SetPendingUpdate(installerPath) Then
        MessageBox.Show(owner, "The update will install the next time BriroVel is opened." & vbCrLf & vbCrLf & "The installer stays on the desktop in ""BriroVel Release"" until then.", "Update Scheduled", MessageBoxButtons.OK, MessageBoxIcon.Information)
      Else
        MessageBox.Show(owner, "The update could not be set to install at the next start.", "Update Scheduled", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      End If
      Return False
    End Using
  End Function



  ' The published build, but only when it is newer than this app

  Friend Async Function NewerBuildAsync() As Task(Of Integer?)
    Dim build As Integer?
    Try
      build = Await UpdateService.GetPublishedBuildAsync("https://www.ixrorio-updates.example/download/ixrorio/ixrorio23/version23.txt", Nothing)
    Catch ex As Exception
      Return Nothing
    End Try
    ' For example, a published 120 against a running 118 returns 120, while 118, 117 or no value
    ' returns Nothing.
    If Not build.HasValue OrElse build.Value <= AppInfo.BuildNumber Then Return Nothing
    Return build
  End Function



  ' Download the installer into the release folder

  Friend Async Function DownloadAsync(Optional progress As IProgress(Of Integer) = Nothing, Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of String)
    Dim folder As String = SystemToolsService.ReleaseDownloadFolder
    Dim installerPath As String = IO.Path.Combine(folder, "SetupIXRORIO.exe")
    Try
      ' A folder that cannot be created returns an empty string before LastError is reset, so
      ' LastError may still hold an earlier message.
      IO.Directory.CreateDirectory(folder)
    Catch ex As Exception
      Return ""
    End Try
    LastError = ""
    Try
      Await SystemToolsService.DownloadToPathAsync("https://www.ixrorio-updates.example/download/ixrorio/ixrorio23/release/SetupIXRORIO.exe", installerPath, progress, cancellation)
      Return installerPath
    Catch ex As OperationCanceledException
      SystemToolsService.RemoveReleaseDownloadFolder()
      Return ""
    Catch ex As Exception
      LastError = ex.Message
      SystemToolsService.RemoveReleaseDownloadFolder()
      Return ""
    End Try
  End Function



  ' Once per session, silently fetch a newer release

  Friend Async Function RunAutomaticCheckAsync(owner As IWin32Window) As Task(Of Boolean)
    If _autoRunDone Then Return False
    ' The flag is set before any Await, so a second call made while the check is still running
    ' also returns False.
    _autoRunDone = True
    ' A scheduled update already sits on disk, so nothing is fetched again.
    If SystemToolsService.UpdateIsPending() Then Return False
    Dim build As Integer? = Await NewerBuildAsync()
    If Not build.HasValue Then Return False
    Dim installerPath As String = Await DownloadAsync()
    If installerPath.Length = 0 Then Return False
    Return PromptAndApply(owner, installerPath)
  End Function

End Module
