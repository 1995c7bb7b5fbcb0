Imports System.ComponentModel

Friend Module ProcessRunner

    Friend Function LaunchTool(fileName As String, ParamArray arguments() As String) As Process
        Dim info As New ProcessStartInfo(fileName) With {
            .UseShellExecute = True
        }
        ' ArgumentList quotes each argument itself, so callers pass arguments unquoted, spaces
        ' included.
        For Each argument As String In arguments
            info.ArgumentList.Add(argument)
        Next
        Return StartIgnoringUserCancel(info)
    End Function

    Friend Function LaunchToolElevated(fileName As String, ParamArray arguments() As String) As Process
        ' UseShellExecute must stay True, because the runas verb only takes effect through the
        ' shell.
        Dim info As New ProcessStartInfo(fileName) With {
            .UseShellExecute = True,
            .Verb = "runas"
        }
        For Each argument As String In arguments
            info.ArgumentList.Add(argument)
        Next
        Return StartIgnoringUserCancel(info)
    End Function

    Friend Function RunElevatedHidden(fileName As String, ParamArray arguments() As String) As Process
        Dim info As New ProcessStartInfo(fileName) With {
            .UseShellExecute = True,
            .Verb = "runas",
            .WindowStyle = ProcessWindowStyle.Hidden
        }
        For Each argument As String In arguments
            info.ArgumentList.Add(argument)
        Next
        Return StartIgnoringUserCancel(info)
    End Function

    Friend Function OpenShellItem(target As String) As Process
        If Not IsAllowedShellTarget(target) Then
            Throw New ArgumentException($"Blocked shell target: {target}", NameOf(target))
        End If
        ' Shell execution lets settings URIs, .msc and .cpl targets open through their
        ' registered handlers.
        Dim info As New ProcessStartInfo(target) With {
            .UseShellExecute = True
        }
        Return StartIgnoringUserCancel(info)
    End Function

    Private Function IsAllowedShellTarget(target As String) As Boolean
        ' This is an allowlist by case-insensitive prefix or extension. Empty or any other
        ' target returns False, and OpenShellItem then throws ArgumentException.
        If String.IsNullOrWhiteSpace(target) Then Return False
        If target.StartsWith("ms-settings:", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.StartsWith("ms-windows-store:", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.StartsWith("ms-availablenetworks:", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.StartsWith("windowsdefender:", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.EndsWith(".msc", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.EndsWith(".cpl", StringComparison.OrdinalIgnoreCase) Then Return True
        Return False
    End Function

    Friend Sub OpenUrl(url As String)
        Dim parsedUri As Uri = Nothing
        ' Only absolute https URIs pass; http, file and relative strings throw. The normalized
        ' AbsoluteUri is what gets opened.
        If Not Uri.TryCreate(url, UriKind.Absolute, parsedUri) OrElse parsedUri.Scheme <> Uri.UriSchemeHttps Then
            Throw New ArgumentException($"Blocked URL: {url}", NameOf(url))
        End If
        Dim info As New ProcessStartInfo(parsedUri.AbsoluteUri) With {
            .UseShellExecute = True
        }
        StartIgnoringUserCancel(info)
    End Sub

    Private Function StartIgnoringUserCancel(info As ProcessStartInfo) As Process
        Try
            ' Other Win32Exceptions, such as a missing file, reach the caller. With shell
            ' execution, Process.Start can also return Nothing when an existing process takes
            ' the target. Callers therefore get Nothing in both cases.
            Return Process.Start(info)
        Catch ex As Win32Exception When ex.NativeErrorCode = 1223
            ' ERROR_CANCELLED: the user declined the elevation prompt.
            Return Nothing
        End Try
    End Function

End Module
