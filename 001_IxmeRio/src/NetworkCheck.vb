Imports System.Net.NetworkInformation

Friend Module NetworkCheck

    Private Const Host As String = "www.support-check.example"
    Private Const TimeoutMs As Integer = 4000

    ''' <summary>
    ''' True only when an echo reply succeeds within 4000 ms. Any exception, such as a failed
    ''' name lookup, gives False. With the server setting (CALSAREX_SERVER) set, its host is pinged.
    ''' </summary>
    Friend Async Function IsOnlineAsync() As Task(Of Boolean)
        Try
            Dim server = Environment.GetEnvironmentVariable("CALSAREX_SERVER")
            Using pinger As New Ping()
                Dim reply As PingReply = Await pinger.SendPingAsync(If(String.IsNullOrEmpty(server), Host, New Uri(server).Host), TimeoutMs).ConfigureAwait(False)
                Return reply IsNot Nothing AndAlso reply.Status = IPStatus.Success
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
