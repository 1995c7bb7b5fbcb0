''' <summary>Centralized external-process launch helpers.</summary>
Friend Module ProcessRunner

    Friend Sub OpenUrl(url As String)
        ' Only https links are launched, and anything else returns silently. Launch exceptions
        ' propagate from here, unlike in OpenShellItem.
        If String.IsNullOrWhiteSpace(url) OrElse Not url.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then Return
        Process.Start(New ProcessStartInfo(url) With {.UseShellExecute = True})
    End Sub

    Friend Function OpenShellItem(target As String) As Process
        If String.IsNullOrWhiteSpace(target) Then Return Nothing
        Try
            ' Returns Nothing for a blank target or a failed launch. With shell execute it can
            ' also be Nothing when no new process is started.
            Return Process.Start(New ProcessStartInfo(target) With {.UseShellExecute = True})
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Module
