''' <summary>One progress report of a BackupRunner: a Maximum of zero or less means the total isn't known yet.</summary>
Friend NotInheritable Class BackupProgress
    Friend Property Maximum As Integer
    Friend Property Value As Integer
    Friend Property Message As String = ""
End Class
