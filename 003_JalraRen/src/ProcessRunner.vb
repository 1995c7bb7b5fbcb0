' Starts programs, shell items and web pages through one funnel, StartIgnoringUserCancel, which
' returns Nothing when the user declines elevation instead of throwing. LaunchTool,
' LaunchToolElevated and RunElevatedHidden differ only in verb and window style, and all build
' their argument string with JoinArguments. OpenShellItem and OpenUrl accept only targets that
' pass their checks and throw ArgumentException for anything else.
Imports System.ComponentModel

Friend Module ProcessRunner

    Friend Function LaunchTool(fileName As String, ParamArray arguments() As String) As Process
        Dim info As New ProcessStartInfo(fileName) With {
            .UseShellExecute = True
        }
        ' JoinArguments quotes each argument that holds a space or backslash, so callers pass
        ' arguments unquoted, spaces included.
        info.Arguments = JoinArguments(arguments)
        Return StartIgnoringUserCancel(info)
    End Function

    Friend Function LaunchToolElevated(fileName As String, ParamArray arguments() As String) As Process
        Dim info As New ProcessStartInfo(fileName) With {
            .UseShellExecute = True,
            .Verb = "runas"
        }
        info.Arguments = JoinArguments(arguments)
        Return StartIgnoringUserCancel(info)
    End Function

    Friend Function RunElevatedHidden(fileName As String, ParamArray arguments() As String) As Process
        Dim info As New ProcessStartInfo(fileName) With {
            .UseShellExecute = True,
            .Verb = "runas",
            .WindowStyle = ProcessWindowStyle.Hidden
        }
        info.Arguments = JoinArguments(arguments)
        Return StartIgnoringUserCancel(info)
    End Function

    Private Function JoinArguments(arguments() As String) As String
        ' Example: {"a b", "c"} becomes "a b" c. Quotes already inside an argument are not
        ' escaped, and with no arguments the result is an empty string.
        Return String.Join(" ", arguments.Select(Function(argument) If(argument.IndexOfAny({" "c, "\"c}) >= 0, """" & argument & """", argument)))
    End Function

    Friend Function OpenShellItem(target As String) As Process
        If Not IsAllowedShellTarget(target) Then
            Throw New ArgumentException($"Blocked shell target: {target}", NameOf(target))
        End If
        Dim info As New ProcessStartInfo(target) With {
            .UseShellExecute = True
        }
        Return StartIgnoringUserCancel(info)
    End Function

    Private Function IsAllowedShellTarget(target As String) As Boolean
        If String.IsNullOrWhiteSpace(target) Then Return False
        ' Targets are recognised by prefix or suffix only: a few URI schemes, matched
        ' case-insensitively, and names ending in .msc or .cpl.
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
        ' Only absolute https addresses pass; http, file and relative strings are rejected. The
        ' normalised AbsoluteUri is started, not the raw input.
        If Not Uri.TryCreate(url, UriKind.Absolute, parsedUri) OrElse parsedUri.Scheme <> Uri.UriSchemeHttps Then
            Throw New ArgumentException($"Blocked URL: {url}", NameOf(url))
        End If
        Dim info As New ProcessStartInfo(parsedUri.AbsoluteUri) With {
            .UseShellExecute = True
        }
        StartIgnoringUserCancel(info)
    End Sub

    Private Function StartIgnoringUserCancel(info As ProcessStartInfo) As Process
        ' A bare program name is found on PATH when started directly, as the shell finds it.
        If info.FileName.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) AndAlso IO.Path.GetFileName(info.FileName) = info.FileName Then info.UseShellExecute = False
        Try
            Return Process.Start(info)
        Catch ex As Win32Exception When ex.NativeErrorCode = 1223
            ' ERROR_CANCELLED: the user declined the elevation prompt.
            Return Nothing
        Catch ex As Win32Exception When info.FileName.Contains(":"c) AndAlso Not IO.File.Exists(info.FileName)
            ' A URI or shell item with no handler of its own opens through explorer, as on Windows.
            Return Process.Start(New ProcessStartInfo("explorer.exe", """" & info.FileName & """") With {.UseShellExecute = False})
        End Try
    End Function

End Module
