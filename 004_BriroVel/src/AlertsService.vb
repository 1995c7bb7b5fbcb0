''' <summary>
''' The shop's alerts: the marker it publishes beside its alerts page (messagerelease.txt), and the
''' marker this PC last saw, kept as MESSAGERELEASE in the config file. A marker that differs from
''' the seen one means a new alert.
''' </summary>
Friend Module AlertsService

    Private ReadOnly _ini As New IniFile(AppPaths.ConfigFile)
    Private Const Section As String = "MAIN"
    Private Const SeenKey As String = "MESSAGERELEASE"

    ''' <summary>The published marker, trimmed; "" when it can't be fetched.</summary>
    Friend Async Function GetPublishedMarkerAsync() As Task(Of String)
        Try
            Return If(Await UpdateService.GetReleaseMessageAsync(), "").Trim()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Friend Function IsNew(marker As String) As Boolean
        Return marker.Length > 0 AndAlso marker <> SeenMarker()
    End Function

    ''' <summary>
    ''' Like IsNew, but on a PC that has never seen a marker the current one becomes the baseline, so
    ''' a first start shows no alert the customer never saw change.
    ''' </summary>
    Friend Function IsNewSinceBaseline(marker As String) As Boolean
        If marker.Length > 0 AndAlso SeenMarker().Length = 0 Then MarkSeen(marker)
        Return IsNew(marker)
    End Function

    Friend Sub MarkSeen(marker As String)
        If marker.Length > 0 Then _ini.WriteValue(Section, SeenKey, marker)
    End Sub

    ' "None" is what the older window wrote for no marker yet.
    Private Function SeenMarker() As String
        Dim seen = _ini.ReadValue(Section, SeenKey, "").Trim()
        Return If(seen.Equals("None", StringComparison.OrdinalIgnoreCase), "", seen)
    End Function

End Module
