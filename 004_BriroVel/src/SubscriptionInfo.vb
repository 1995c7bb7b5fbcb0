'The Monthly Update Subscription's single source of truth: the price, the
'product name, the terms offered, and how long an activation runs. The
'subscription START date lives in the settings (AppSettings); the EXPIRATION
'date is never stored - it is computed from the start plus the months.
Friend Module SubscriptionInfo

    ''' <summary>The monthly price, as a phrase for every sentence that gives it.</summary>
    Friend Const PriceText As String = "$10.00 per device per month"

    ''' <summary>The product name the user enrols in.</summary>
    Friend Const ProductName As String = "Example Monthly Update Subscription"

    ''' <summary>The link for arranging the subscription.</summary>
    Friend Const RemoteUrl As String = "https://www.vendor.example/#remote"

    ''' <summary>The terms on offer, in months.</summary>
    Friend ReadOnly TermChoices As Integer() = {6, 12}

    ''' <summary>True when the subscription has been activated: a stored start
    ''' date means it was activated.</summary>
    Friend ReadOnly Property IsActivated As Boolean
        Get
            ' Only a stored start date decides activation; the month count is not checked.
            Return AppSettings.SubscriptionStart IsNot Nothing
        End Get
    End Property

    ''' <summary>The expiration date - the start date plus the subscription
    ''' months - or Nothing when the app has not been activated. Computed, never
    ''' stored.</summary>
    Friend ReadOnly Property Expiration As DateTime?
        Get
            Dim start = AppSettings.SubscriptionStart
            If start Is Nothing Then Return Nothing
            ' The time of day is dropped and AddMonths clamps to the month's end: a 31 August
            ' start plus 6 months expires 28 or 29 February.
            Return start.Value.Date.AddMonths(AppSettings.SubscriptionMonths)
        End Get
    End Property

    ''' <summary>Days until the subscription expires (zero on the expiration day,
    ''' negative after), or Nothing when not activated.</summary>
    Friend ReadOnly Property DaysRemaining As Integer?
        Get
            Dim expired = Expiration
            If expired Is Nothing Then Return Nothing
            ' Whole calendar days between dates, so an expiry tomorrow gives 1 and today gives 0.
            Return (expired.Value.Date - DateTime.Today).Days
        End Get
    End Property

    ''' <summary>True when the subscription is active and has not yet expired.</summary>
    Friend ReadOnly Property IsCurrent As Boolean
        Get
            Dim days = DaysRemaining
            ' Day 0 is not current, so the expiration day already reads as Expired, matching
            ' "(expired today)" and the Danger status.
            Return days.HasValue AndAlso days.Value > 0
        End Get
    End Property

    ''' <summary>The theme status for a subscription with this many days left -
    ''' success while days remain, danger otherwise.</summary>
    Friend Function StatusFor(daysRemaining As Integer) As ThemeManager.StatusKind
        If daysRemaining > 0 Then Return ThemeManager.StatusKind.Success
        Return ThemeManager.StatusKind.Danger
    End Function

    ''' <summary>The term offered, as a phrase for every sentence that gives it.</summary>
    Friend Function TermText(months As Integer) As String
        Return If(months = 12, "12 months", months & " months")
    End Function

    ''' <summary>The subscription status, as a word.</summary>
    Friend Function StatusText() As String
        If Not IsActivated Then Return "Not activated"
        Return If(IsCurrent, "Active", "Expired")
    End Function

    ''' <summary>The suffix appended to an item's warning title -
    ''' "(1 day left)", "(5 days left)", "(expired today)", "(expired)" - or empty
    ''' when not activated.</summary>
    Friend Function NavSuffix() As String
        Dim days = DaysRemaining
        If Not days.HasValue Then Return String.Empty
        ' The negative test must come before the zero test, so past days never read as "today".
        If days.Value < 0 Then Return "(expired)"
        If days.Value = 0 Then Return "(expired today)"
        If days.Value = 1 Then Return "(1 day left)"
        Return "(" & days.Value.ToString & " days left)"
    End Function

    ''' <summary>The status colour from the theme's own shades, so it follows the
    ''' theme. Shares the warranty icon's colour function so the two never drift
    ''' apart.</summary>
    Friend Function StatusColor(kind As ThemeManager.StatusKind,
                                      theme As Theme) As Color
        ' This delegates to the warranty colour function, so changing that function changes this
        ' colour as well.
        Return WarrantyInfo.StatusColor(kind, theme)
    End Function

End Module
