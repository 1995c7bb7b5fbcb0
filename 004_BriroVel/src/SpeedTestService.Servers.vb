Imports System.Threading

Partial Module SpeedTestService

#Region "NDT7 (M-Lab)"

    ''' M-Lab measures over its own open protocol (NDT7 over WebSocket) rather
    ''' than Cloudflare's byte-counting probes.
    '''

    ''' Run an NDT7 measurement: find the nearest measurement server, measure
    ''' download and then upload.
    Private Async Function RunNdt7Async(result As SpeedResult, progress As IProgress(Of (String, Double)), token As CancellationToken) As Task
        Try
            progress?.Report(("Finding the nearest server…", 0))
            ' Nothing here means no server was offered. The message is set, but Failed stays
            ' False.
            Dim target As Ndt7Service.Ndt7Target = Await Ndt7Service.FindServerAsync(token).ConfigureAwait(True)
            If target Is Nothing Then
                result.Message = "No measurement server was offered. Try another server from the list."
                Return
            End If
            ' A negative latency from the target keeps the Cloudflare figure.
            If target.LatencyMs >= 0 Then result.LatencyMs = target.LatencyMs

            result.DownBytesPerSecond = Await Ndt7Service.MeasureDownloadAsync(target, progress, token).ConfigureAwait(True)
            ' Canceling after the download skips the upload and leaves ServerName unset.
            If token.IsCancellationRequested Then Return

            result.UpBytesPerSecond = Await Ndt7Service.MeasureUploadAsync(target, progress, token).ConfigureAwait(True)
            If target.City.Length > 0 Then result.ServerName = target.City
        Catch ex As OperationCanceledException
        Catch ex As Exception
            result.Message = "The measurement server could not be reached: " & ex.Message
        End Try
    End Function

#End Region

End Module
