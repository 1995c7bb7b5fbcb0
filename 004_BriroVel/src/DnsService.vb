''' <summary>
''' Sets the DNS servers of the active physical network adapters to a chosen
''' resolver through PowerShell, and restores them to automatic (DHCP) with
''' ResetToAutomaticAsync.
''' </summary>
Friend Module DnsService

    Friend Const SetupHelpUrl As String = "https://developers.cloudflare.com/1.1.1.1/setting-up-1.1.1.1/windows"

    ''' <summary>A named resolver with its preferred and alternate IPv4 and IPv6 addresses.</summary>
    Friend NotInheritable Class ResolverOption
        Friend Property Name As String = ""
        Friend Property PreferredV4 As String = ""
        Friend Property AlternateV4 As String = ""
        Friend Property PreferredV6 As String = ""
        Friend Property AlternateV6 As String = ""
    End Class

    ''' <summary>
    ''' Cloudflare's public resolver in its three variants - plain, malware
    ''' blocking, and malware plus adult content blocking.
    ''' </summary>
    Friend ReadOnly Property CloudflareOptions As ResolverOption()
        Get
            Return {New ResolverOption With {
                        .Name = "DNS Resolver",
                        .PreferredV4 = "1.1.1.1",
                        .AlternateV4 = "1.0.0.1",
                        .PreferredV6 = "2606:4700:4700::1111",
                        .AlternateV6 = "2606:4700:4700::1001"},
                    New ResolverOption With {
                        .Name = "DNS Resolver and Block Malware",
                        .PreferredV4 = "1.1.1.2",
                        .AlternateV4 = "1.0.0.2",
                        .PreferredV6 = "2606:4700:4700::1112",
                        .AlternateV6 = "2606:4700:4700::1002"},
                    New ResolverOption With {
                        .Name = "DNS Resolver and Block Malware and Adult Content",
                        .PreferredV4 = "1.1.1.3",
                        .AlternateV4 = "1.0.0.3",
                        .PreferredV6 = "2606:4700:4700::1113",
                        .AlternateV6 = "2606:4700:4700::1003"}}

        End Get

    End Property

    ''' <summary>Points the active network interfaces' DNS at the given resolver.</summary>
    Friend Function SetResolverAsync(resolver As ResolverOption) As Task(Of Boolean)
        ' A missing resolver fails at once, without starting PowerShell.
        If resolver Is Nothing Then Return Task.FromResult(False)
        ' Each address becomes a quoted PowerShell string, and the commas join the four into one
        ' array, so -ServerAddresses receives both IPv4 and both IPv6 servers.
        Dim servers As String = String.Join(",", {Quote(resolver.PreferredV4), Quote(resolver.AlternateV4),
                                                   Quote(resolver.PreferredV6), Quote(resolver.AlternateV6)})
        ' Only physical adapters whose Status is 'Up' are changed; virtual and disconnected
        ' adapters keep their settings.
        Dim command As String = "Get-NetAdapter -Physical | Where-Object { $_.Status -eq 'Up' } | " &
                                "Set-DnsClientServerAddress -ServerAddresses " & servers
        Return RunAsync(command)
    End Function

    ''' <summary>Restores the active network interfaces' DNS to automatic (DHCP).</summary>
    Friend Function ResetToAutomaticAsync() As Task(Of Boolean)
        ' Same adapter filter as SetResolverAsync, so an adapter that is down at this point keeps
        ' whatever servers it has.
        Dim command As String = "Get-NetAdapter -Physical | Where-Object { $_.Status -eq 'Up' } | " &
                                "Set-DnsClientServerAddress -ResetServerAddresses"
        Return RunAsync(command)
    End Function

    Private Function Quote(value As String) As String
        ' PowerShell single-quoted literal: an embedded quote is doubled, so O'x becomes 'O''x'
        ' and cannot close the string early.
        Return "'" & value.Replace("'", "''") & "'"
    End Function

    Private Async Function RunAsync(command As String) As Task(Of Boolean)
        Dim result As ProcessRunner.ProcessResult
        Try
            result = Await ProcessRunner.RunPowerShellAsync(command)
            ' Success means exit code 0 only; a failing command and a failure to run PowerShell
            ' both end as False, with no detail passed on.
            Return result.ExitCode = 0
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
