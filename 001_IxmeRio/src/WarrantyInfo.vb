''' <summary>
''' Warranty-status computation and presentation helpers. The expiry date is
''' persisted in <see cref="AppSettings.WarrantyExpiration"/>; everything here
''' derives a status kind and label text from it.
''' </summary>
Friend Module WarrantyInfo

    ''' <summary>Days until warranty expiration; negative once expired; Nothing when no date is set.</summary>
    Friend ReadOnly Property DaysRemaining As Integer?
        Get
            Dim expiration As Date? = AppSettings.WarrantyExpiration
            If Not expiration.HasValue Then Return Nothing
            ' Both sides are truncated to dates, so the time of day is ignored. An expiry tomorrow
            ' at any hour gives 1, and one today gives 0.
            Return (expiration.Value.Date - Date.Today).Days
        End Get
    End Property

    ''' <summary>Status kind for a days-remaining value: expired is Danger, 30 days or less Warning.</summary>
    Friend Function StatusFor(ByVal daysRemaining As Integer) As ThemeManager.StatusKind
        ' Day 0 counts as Warning, not Danger, which matches the "(expires today)" label. For
        ' example, -1 is Danger, 0 and 30 are Warning, and 31 is Success.
        If daysRemaining < 0 Then Return ThemeManager.StatusKind.Danger
        If daysRemaining <= 30 Then Return ThemeManager.StatusKind.Warning
        Return ThemeManager.StatusKind.Success
    End Function

    ''' <summary>Nav-tab suffix derived from the stored warranty date (empty when no date is set).</summary>
    Friend Function NavSuffix() As String
        Dim days As Integer? = DaysRemaining
        ' With no stored date the suffix is empty, so callers can append it unconditionally.
        If Not days.HasValue Then Return String.Empty
        If days.Value < 0 Then Return "(expired)"
        If days.Value = 0 Then Return "(expires today)"
        If days.Value = 1 Then Return "(1 day left)"
        ' Values of 2 and up take the plural form, for example 5 becomes "(5 days left)".
        Return "(" & days.Value.ToString() & " days left)"
    End Function

    ''' <summary>Forecolor for a warranty status label under the given theme.</summary>
    Friend Function StatusColor(ByVal kind As ThemeManager.StatusKind, ByVal theme As Theme) As Color
        Select Case kind
            Case ThemeManager.StatusKind.Success
                Return theme.SuccessText
            Case ThemeManager.StatusKind.Warning
                Return theme.WarningText
            Case ThemeManager.StatusKind.Danger
                Return theme.DangerText
            Case Else
                ' Neutral and any undefined kind use the secondary text color.
                Return theme.TextSecondary
        End Select
    End Function

End Module
