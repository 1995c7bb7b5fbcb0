Imports System.Text

''' <summary>
''' Creates desktop shortcuts by generating a PowerShell script that drives the WScript.Shell COM
''' object and then checking that the .lnk file appeared.
''' </summary>
Module ShortcutService


  ''' <summary>
  ''' Builds a PowerShell single-quoted literal; PowerShell treats the ASCII apostrophe and the
  ''' typographic single quotes as quote marks, so each is doubled, e.g. it's becomes 'it''s'.
  ''' </summary>
  Private Function Quote(value As String) As String
    Dim marks() As String = {"'", ChrW(&H2018), ChrW(&H2019), ChrW(&H201A), ChrW(&H201B)}
    For Each mark As String In marks
      value = value.Replace(mark, mark & mark)
    Next
    Return "'" & value & "'"
  End Function

  ' Build and run a PowerShell script that creates the shortcut

  Friend Async Function CreateDesktopShortcutAsync(displayName As String, targetPath As String, Optional launchArguments As String = "", Optional description As String = "") As Task(Of String)
    ' An empty string is the failure result throughout, here for a blank or missing target.
    If String.IsNullOrWhiteSpace(targetPath) OrElse Not IO.File.Exists(targetPath) Then Return ""
    Dim desktop As String = AppPaths.DesktopDirectory
    Dim linkPath As String = IO.Path.Combine(desktop, displayName & ".lnk")
    Dim workingFolder As String = IO.Path.GetDirectoryName(targetPath)
    ' GetDirectoryName gives no folder for a root path, so the desktop becomes the working
    ' directory.
    If String.IsNullOrEmpty(workingFolder) Then workingFolder = desktop
    Dim script As New StringBuilder
    script.Append("$w = New-Object -ComObject WScript.Shell; ")
    script.Append("$s = $w.CreateShortcut(" & Quote(linkPath) & "); ")
    script.Append("$s.TargetPath = " & Quote(targetPath) & "; ")
    script.Append("$s.WorkingDirectory = " & Quote(workingFolder) & "; ")
    ' The ",0" suffix picks the first icon stored in the target file.
    script.Append("$s.IconLocation = " & Quote(targetPath & ",0") & "; ")
    If launchArguments.Length > 0 Then
      script.Append("$s.Arguments = " & Quote(launchArguments) & "; ")
    End If
    If description.Length > 0 Then
      script.Append("$s.Description = " & Quote(description) & "; ")
    End If
    script.Append("$s.Save()")
    Try
      Dim res As ProcessRunner.ProcessResult = Await ProcessRunner.RunPowerShellAsync(script.ToString)
      ' Success needs both a zero exit code and the .lnk existing on disk.
      If res.ExitCode <> 0 OrElse Not IO.File.Exists(linkPath) Then Return ""
      Return linkPath
    Catch ex As Exception
      Return ""
    End Try
  End Function

End Module
