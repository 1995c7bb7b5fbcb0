''' <summary>
''' Turns per-app network usage into the rows of a UsageListPanel, each bar's share measured
''' against MaxBytes (the largest app, or the total, as the caller chooses).
''' </summary>
Friend NotInheritable Class UsageBreakdown

    Friend Property MaxBytes As Long

    Friend Function ToRow(usage As NetworkInfoService.AppUsage) As UsageListPanel.Row
        Return New UsageListPanel.Row With {
            .Name = usage.Name,
            .AttributionId = usage.AttributionId,
            .Value = BackupRunner.FormatBytes(usage.TotalBytes),
            .Share = If(MaxBytes > 0, usage.TotalBytes / CDbl(MaxBytes), 0.0),
            .Detail = $"{BackupRunner.FormatBytes(usage.BytesSent)} sent, {BackupRunner.FormatBytes(usage.BytesReceived)} received" & If(usage.AttributionId.Length > 0, Environment.NewLine & usage.AttributionId, "")
        }
    End Function

End Class
