''' <summary>Centralized external-process launch helpers.</summary>
Friend Module ProcessRunner

    Friend Sub OpenUrl(url As String)
        ' Only https links are launched, and anything else returns silently. Launch exceptions
        ' propagate from here, unlike in OpenShellItem.
        If String.IsNullOrWhiteSpace(url) OrElse Not url.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then Return
        ShellStart(url)
    End Sub

    Friend Function OpenShellItem(target As String) As Process
        If String.IsNullOrWhiteSpace(target) Then Return Nothing
        Try
            ' Returns Nothing for a blank target or a failed launch. With shell execute it can
            ' also be Nothing when no new process is started.
            Return ShellStart(target)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shell-executes a target. Where the shell finds no handler for a URL or shell URI that is
    ''' not a file, explorer.exe (found on the PATH) is handed the same target, which opens it the
    ''' same way.
    ''' </summary>
    Private Function ShellStart(target As String) As Process
        Try
            Return Process.Start(New ProcessStartInfo(target) With {.UseShellExecute = True})
        Catch ex As ComponentModel.Win32Exception When Not IO.File.Exists(target)
            Return Process.Start(New ProcessStartInfo("explorer.exe", """" & target & """") With {.UseShellExecute = False})
        End Try
    End Function
End Module
