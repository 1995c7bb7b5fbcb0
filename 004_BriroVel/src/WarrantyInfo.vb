''' <summary>
''' Maps the warranty expiration date from AppSettings to a days-remaining count, a status kind
''' and a navbar label suffix.
''' </summary>
Friend Module WarrantyInfo

''' <summary>Days from today until AppSettings.WarrantyExpiration; Nothing when no expiration
''' date is available.</summary>
Friend ReadOnly Property DaysRemaining() As Integer?
    Get
        Dim expiration As Date? = AppSettings.WarrantyExpiration
        ' Both sides are reduced to .Date so the time of day never shifts the count; an expiry
        ' on the 10th checked on the 7th gives 3, and checked on the 11th gives -1.
        Return If(Not expiration.HasValue, Nothing, New Integer?((expiration.Value.Date - Date.Today).Days))
    End Get
End Property

''' <summary>Returns the status kind for a given days-remaining count.
''' Negative -> Danger (past expiry); 30 or fewer -> Warning (approaching); more than 30 -> Success.</summary>
Friend Function StatusFor(daysRemaining As Integer) As ThemeManager.StatusKind
    ' The checks run in order, so zero is Warning and not Danger; only a negative count is
    ' Danger.
    If daysRemaining < 0 Then Return ThemeManager.StatusKind.Danger
    If daysRemaining <= 30 Then Return ThemeManager.StatusKind.Warning
    Return ThemeManager.StatusKind.Success
End Function

''' <summary>Navbar-label decoration: "" when no days count is available;
''' "(expired)" when negative; "(expires today)" at zero; "(1 day left)" at one;
''' "(N days left)" otherwise.</summary>
Friend Function NavSuffix() As String
    Dim days As Integer? = DaysRemaining()
    If Not days.HasValue Then Return String.Empty
    ' Zero is tested after the negative case and before the plural case, so "(expires today)"
    ' is never shown for a past date.
    If days.Value < 0 Then Return "(expired)"
    If days.Value = 0 Then Return "(expires today)"
    If days.Value = 1 Then Return "(1 day left)"
    Return "(" & days.Value.ToString() & " days left)"
End Function

''' <summary>Maps a StatusKind to the foreground color in the given theme.
''' TextSecondary is the neutral fallback.</summary>
Friend Function StatusColor(kind As ThemeManager.StatusKind, theme As Theme) As Color
    Select Case kind
        Case ThemeManager.StatusKind.Success : Return theme.SuccessText
        Case ThemeManager.StatusKind.Warning : Return theme.WarningText
        Case ThemeManager.StatusKind.Danger : Return theme.DangerText
        ' Kinds other than the three mapped ones fall back to the neutral text colour rather
        ' than failing.
        Case Else : Return theme.TextSecondary
    End Select
End Function
End Module
