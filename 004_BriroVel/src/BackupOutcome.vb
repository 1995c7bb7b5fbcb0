''' <summary>What a BackupRunner did: the counts, the notes for the log, and how it ended.</summary>
Friend NotInheritable Class BackupOutcome
    Friend ReadOnly Property Notes As New List(Of String)
    Friend Property FilesCopied As Integer
    ''' <summary>Files already in the destination with the same size and time, left as they were.</summary>
    Friend Property FilesSkipped As Integer
    Friend Property FilesVerified As Integer
    Friend Property VerifyFailures As Integer
    Friend Property Cancelled As Boolean
    Friend Property Failed As Boolean
End Class
