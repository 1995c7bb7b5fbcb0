''' <summary>
''' How hard a password is to guess: its entropy from its length and the kinds of character in it,
''' the time each attacker of PasswordToolsForm's table takes to find it (1,000 guesses a second
''' online, 100 billion offline, 100 trillion on a cracking array), a rating and a caution.
''' </summary>
Friend Module PasswordStrength

    Friend Enum Verdict
        VeryWeak
        Weak
        Fair
        Strong
        VeryStrong
    End Enum

    Friend NotInheritable Class Analysis
        Friend Property Length As Integer
        Friend Property Rating As Verdict
        Friend Property RatingText As String = ""
        Friend Property OnlineTime As String = ""
        Friend Property OfflineTime As String = ""
        Friend Property ArrayTime As String = ""
        ''' <summary>"" when there is nothing to warn about.</summary>
        Friend Property Caution As String = ""
    End Class

    Private ReadOnly RatingTexts As String() = {"Very weak", "Weak", "Fair", "Strong", "Very strong"}
    Private ReadOnly UnitNames As String() = {"second", "minute", "hour", "day", "year"}
    Private ReadOnly UnitSeconds As Double() = {1, 60, 3600, 86400, 31557600}

    Friend Function Analyze(password As String) As Analysis
        password = If(password, "")
        Dim pool = 0
        If password.Any(AddressOf Char.IsLower) Then pool += 26
        If password.Any(AddressOf Char.IsUpper) Then pool += 26
        If password.Any(AddressOf Char.IsDigit) Then pool += 10
        If password.Any(Function(c) Not Char.IsLetterOrDigit(c)) Then pool += 33
        Dim bits = password.Length * Math.Log(Math.Max(pool, 1), 2)
        ' On average an attacker searches half the possibilities before the password turns up.
        Dim guesses = Math.Pow(2, bits) / 2

        Dim result As New Analysis With {
            .Length = password.Length,
            .Rating = If(bits < 28, Verdict.VeryWeak, If(bits < 36, Verdict.Weak, If(bits < 60, Verdict.Fair, If(bits < 100, Verdict.Strong, Verdict.VeryStrong)))),
            .OnlineTime = Describe(guesses / 1000.0),
            .OfflineTime = Describe(guesses / 100000000000.0),
            .ArrayTime = Describe(guesses / 100000000000000.0)}
        result.RatingText = RatingTexts(result.Rating)
        If password.Length > 0 AndAlso password.All(AddressOf Char.IsDigit) Then
            result.Caution = "Digits only: fine as a device PIN, far too easy to guess for an online account."
        ElseIf password.Length > 0 AndAlso password.Length < 8 Then
            result.Caution = "Shorter than 8 characters: too short for any account."
        End If
        Return result
    End Function

    ''' <summary>A guessing time in words, in the largest whole unit: "Instantly", "3 hours", "12,000 years".</summary>
    Private Function Describe(seconds As Double) As String
        If seconds < 1 Then Return "Instantly"
        If seconds >= UnitSeconds(4) * 1000000.0 Then Return "Millions of years"
        Dim unit = UnitSeconds.Length - 1
        While UnitSeconds(unit) > seconds
            unit -= 1
        End While
        Dim count = Math.Floor(seconds / UnitSeconds(unit))
        Return count.ToString("N0") & " " & UnitNames(unit) & If(count = 1, "", "s")
    End Function

End Module
