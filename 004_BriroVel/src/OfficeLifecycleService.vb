Imports System.Globalization
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Tracks Microsoft 365 (Office) release end-of-support dates so the Office
''' expiration warning does not rely only on a hard-coded table. It downloads
''' the Microsoft Learn lifecycle pages at most once every 30 days and caches
''' the dates in the application settings. If the tool has no internet
''' connection, or Microsoft's pages cannot be read, the cached or built-in
''' fallback dates kept here are used instead.
''' </summary>
Friend Module OfficeLifecycleService
    ' The Click-to-Run subscription release token and the Microsoft Learn FAQ
    ' fallback, shared with OfficeService.
    Friend Const SubscriptionRelease As String = "365"
    Friend Const LifecycleFaqUrl As String = "https://learn.microsoft.com/en-us/lifecycle/faq/office"

    Private Const PageBase As String = "https://learn.microsoft.com/en-us/lifecycle/products/"
    Private Const MarkdownSuffix As String = "?accept=text/markdown"

    Private NotInheritable Class LifecyclePage
        Friend Property Slug As String = ""
        Friend Property Confirmed As Boolean
    End Class

    ' The Microsoft Learn product page for each release. Only pages marked as
    ' confirmed resolve to a PageUrl; the rest fall back to the FAQ link and
    ' still get the cached dates after a refresh.
    Private ReadOnly Pages As New Dictionary(Of String, LifecyclePage) From {
        {"2007", New LifecyclePage With {.Slug = "microsoft-office-2007", .Confirmed = True}},
        {"2010", New LifecyclePage With {.Slug = "microsoft-office-2010", .Confirmed = True}},
        {"2013", New LifecyclePage With {.Slug = "microsoft-office-2013", .Confirmed = True}},
        {"2016", New LifecyclePage With {.Slug = "microsoft-office-2016", .Confirmed = True}},
        {"2019", New LifecyclePage With {.Slug = "microsoft-office-2019", .Confirmed = True}},
        {"2021", New LifecyclePage With {.Slug = "office-2021", .Confirmed = True}},
        {"2024", New LifecyclePage With {.Slug = "office-2024", .Confirmed = True}},
        {"365", New LifecyclePage With {.Slug = "microsoft-365", .Confirmed = True}}
    }

    ' Built-in support end dates used only until a live refresh or a stored
    ' value supersedes them (no internet, or Microsoft's pages could not be
    ' read).
    Private ReadOnly FallbackDates As New Dictionary(Of String, Date) From {
        {"2007", New Date(2017, 10, 10)},
        {"2010", New Date(2020, 10, 13)},
        {"2013", New Date(2023, 4, 11)},
        {"2016", New Date(2025, 10, 14)},
        {"2019", New Date(2025, 10, 14)},
        {"2021", New Date(2026, 10, 13)},
        {"2024", New Date(2029, 10, 9)}
    }

    ' How long a checked date is trusted before Microsoft's pages are rechecked.
    Private ReadOnly RecheckAfter As TimeSpan = TimeSpan.FromDays(30)

    ''' <summary>
    ''' The releases a warning check should consider, in fallback order. These
    ''' are the releases OfficeService maps purchased-major Office versions to.
    ''' </summary>
    Friend Function KnownReleases() As IEnumerable(Of String)
        Return FallbackDates.Keys
    End Function

    ''' <summary>
    ''' The support end date Office expiration warnings should use for a
    ''' release: the date cached from a successful refresh, otherwise the
    ''' built-in fallback.
    ''' </summary>
    Friend Function SupportEndFor(released As String) As Date?
        If String.IsNullOrEmpty(released) Then Return Nothing
        Dim cached = AppSettings.GetOfficeSupportEnd(released)
        ' A cached date always wins over the built-in one. "365" has no built-in date, so it stays
        ' Nothing until a refresh caches one.
        If cached.HasValue Then Return cached
        Dim fallback As Date
        If FallbackDates.TryGetValue(released, fallback) Then Return fallback
        Return Nothing
    End Function

    ''' <summary>
    ''' The Microsoft Learn lifecycle page for a release, or an empty string
    ''' when there is no confirmed page to link to.
    ''' </summary>
    Friend Function PageUrl(released As String) As String
        Dim page As LifecyclePage = Nothing
        ' Unknown or empty releases return "", and callers substitute LifecycleFaqUrl.
        If String.IsNullOrEmpty(released) OrElse Not Pages.TryGetValue(released, page) Then Return ""
        If Not page.Confirmed Then Return ""
        Return PageBase & page.Slug
    End Function

    ''' <summary>
    ''' Downloads each release's lifecycle page and caches any support end date
    ''' it now lists. Returns True only when a cached value actually changed.
    ''' Runs at most once per 30 days and leaves the cached dates untouched
    ''' when the internet is unreachable. Cache writes are skipped when the
    ''' date is unchanged.
    ''' </summary>
    Friend Async Function RefreshAsync(releases As IEnumerable(Of String)) As Task(Of Boolean)
        If releases Is Nothing Then Return False
        Try
            Dim lastChecked = AppSettings.OfficeLifecycleChecked
            ' Example: last checked on 1 March and today is 20 March gives 19 days, so no request
            ' is made. The subtraction works on whole days because both values are dates.
            If lastChecked.HasValue AndAlso Date.Today - lastChecked.Value < RecheckAfter Then Return False
        Catch ex As Exception
            ' The check date could not be read; check now.
        End Try

        Dim changed = False
        Dim allComplete = False

        Using client As New HttpClient
            ' The timeout applies to each request. The loop makes at most one request per entry in
            ' Pages, currently 8, so a run with every page hanging can take about 96 seconds.
            client.Timeout = TimeSpan.FromSeconds(12)
            Try
                client.DefaultRequestHeaders.UserAgent.ParseAdd("BriroVel")
            Catch ex As Exception
                ' Continue without a custom request header.
            End Try

            Dim checked = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each released As String In releases
                ' The check ignores case, so several installed products that share a release fetch
                ' its page only once.
                If String.IsNullOrEmpty(released) OrElse Not checked.Add(released) Then Continue For
                Dim page As LifecyclePage = Nothing
                ' Releases without a lifecycle page, including empty ones, are skipped without a
                ' request.
                If Not Pages.TryGetValue(released, page) Then Continue For
                Dim endDate As Date?
                ' An unreachable page is skipped; the stored or fallback date
                ' still applies and later releases are still checked.
                Try
                    Dim url = PageBase & page.Slug & MarkdownSuffix
                    Using response As HttpResponseMessage = Await client.GetAsync(JalraRen.AppPaths.ServerUrl(url)).ConfigureAwait(False)
                        ' Any response counts as an answer, even an error status. An error page
                        ' therefore starts the 30-day quiet period, while its release keeps its
                        ' stored or fallback date.
                        allComplete = True
                        If Not response.IsSuccessStatusCode Then Continue For
                        Dim body = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                        endDate = ParseSupportEnd(body)
                    End Using
                Catch ex As Exception
                    ' Internet or page could not be reached: keep the cached or
                    ' fallback timeline. Later releases are still checked.
                    Continue For
                End Try
                If Not endDate.HasValue Then Continue For
                Try
                    Dim stored = AppSettings.GetOfficeSupportEnd(released)
                    ' Writing only on a real difference keeps the return value meaning "a date
                    ' changed", so callers can skip rescanning when nothing moved.
                    If Not stored.HasValue OrElse stored.Value <> endDate.Value Then
                        AppSettings.SetOfficeSupportEnd(released, endDate.Value)
                        changed = True
                    End If
                Catch ex As Exception
                    ' The date could not be stored; the previous value stays.
                End Try
            Next
            ' Once any page has answered, the 30-day quiet period starts. A
            ' no-internet launch (where nothing answers) leaves the check date
            ' unstamped so the next launch with internet access checks right
            ' away.
            If allComplete Then
                Try
                    AppSettings.OfficeLifecycleChecked = Date.Today
                Catch ex As Exception
                    ' The check date could not be recorded; check again next launch.
                End Try
            End If
        End Using

        Return changed
    End Function

    ''' <summary>
    ''' Finds the support end date in a Microsoft Learn lifecycle page's
    ''' markdown: the latest date listed in its "Support Dates" section, or
    ''' Nothing when that section lists fewer than two dates.
    ''' </summary>
    Friend Function ParseSupportEnd(pageText As String) As Date?
        If String.IsNullOrWhiteSpace(pageText) Then Return Nothing
        ' Line endings are normalised first so the "\n## " heading search below matches pages
        ' served with CRLF or CR line endings.
        Dim text = pageText.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        Dim start = text.IndexOf("Support Dates", StringComparison.OrdinalIgnoreCase)
        If start < 0 Then Return Nothing
        ' The support table begins at start and ends at the next heading
        ' (a markdown "## " or an html "<h2" tag); this bounds the extraction
        ' to the page's own table. A 2000-character cap keeps it bounded if
        ' neither heading form appears.
        Dim nextMarkdownHeading = text.IndexOf(vbLf & "## ", start, StringComparison.Ordinal)
        Dim nextHtmlHeading = text.IndexOf("<h2", start, StringComparison.OrdinalIgnoreCase)
        Dim pageEnd = Math.Min(start + 2000, text.Length)
        ' IndexOf returns -1 when a heading is absent, and "> start" discards that case so only a
        ' real heading shortens the range.
        If nextMarkdownHeading > start Then pageEnd = Math.Min(pageEnd, nextMarkdownHeading)
        If nextHtmlHeading > start Then pageEnd = Math.Min(pageEnd, nextHtmlHeading)
        Dim supportSection = text.Substring(start, pageEnd - start)

        Dim dates = New List(Of Date)
        For Each found As Match In Regex.Matches(supportSection, "\d{4}-\d{2}-\d{2}")
            Dim parsed As Date
            ' Strings shaped like a date but invalid, such as 2025-13-40, are dropped rather than
            ' failing the parse.
            If Not Date.TryParseExact(found.Value, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Continue For
            dates.Add(parsed)
        Next

        ' At least two dates are required; the latest one is the end date.
        If dates.Count < 2 Then Return Nothing

        ' dates has at least two entries here, so index 0 exists. Example: 2016-09-22 and
        ' 2025-10-14 give 2025-10-14.
        Dim latest = dates(0)
        For Each d As Date In dates
            If d > latest Then latest = d
        Next
        Return latest
    End Function
End Module
