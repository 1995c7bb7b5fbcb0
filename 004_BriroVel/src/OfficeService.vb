Imports Microsoft.Win32

''' <summary>
''' Detects the installed Microsoft Office products and their support end
''' dates, so the utility can warn when Office is out of support.
'''
''' Click-to-Run (subscription and retail) installs are detected from the
''' Click-to-Run registry configuration. When none are found, classic
''' installs are detected from their install root registry keys. The support
''' end dates come from OfficeLifecycleService, which reads each release's
''' lifecycle page on Microsoft Learn and falls back to built-in dates.
''' </summary>
Friend Module OfficeService
    Friend NotInheritable Class OfficeProduct
        Friend Property Name As String = ""
        Friend Property Version As String = ""
        Friend Property Bitness As String = ""
        Friend Property Channel As String = ""
        ' Date support ends for this release; empty when unknown. These dates
        ' come from OfficeLifecycleService.
        Friend Property SupportEnds As Date?
        ' Subscription (Microsoft 365 Apps). Shown as supported when no support
        ' end date is known.
        Friend Property IsSubscription As Boolean
        ' The release this product falls under, used for its support end date
        ' and Microsoft Learn page: the "365" token for a subscription, or the
        ' four-digit release year for a purchased major version. Empty when
        ' unknown.
        Friend Property Release As String = ""

        Friend ReadOnly Property IsSupported As Boolean
            Get
                ' Unknown end dates count as supported. The end date itself is still supported:
                ' for an end of 2025-10-14, the 14th passes and the 15th fails.
                Return Not SupportEnds.HasValue OrElse Date.Today <= SupportEnds.Value
            End Get
        End Property

        Friend ReadOnly Property SupportText As String
            Get
                If Not SupportEnds.HasValue Then
                    Return If(IsSubscription, "Supported", "Support status unknown")
                End If
                ' This is formatted in the current culture, so the text differs between machines.
                Dim endText = SupportEnds.Value.ToShortDateString
                Return If(IsSupported, "Supported until " & endText, "Support ended " & endText)
            End Get
        End Property
    End Class

    Private Const ClickToRunKey As String = "SOFTWARE\Microsoft\Office\ClickToRun\Configuration"
    Private _cached As List(Of OfficeProduct)

    ' Classic (MSI) installs leave an install root under their version number.
    ' Used only when Click-to-Run finds nothing; these names are fallbacks when
    ' no product name can be read from the uninstall entries.
    Private ReadOnly VersionNames As New Dictionary(Of String, String) From {
        {"12.0", "Office 2007"},
        {"14.0", "Office 2010"},
        {"15.0", "Office 2013"},
        {"16.0", "Office 2016 or later"}
    }

    ''' <summary>
    ''' Returns the Office versions detected on this computer (empty when
    ''' Office isn't present). The result is computed once and reused.
    ''' </summary>
    Friend Function Installed() As List(Of OfficeProduct)
        ' Every caller gets the same list instance. Support dates are read once, at detection, and
        ' a cache refresh only shows up after ResetCache.
        If _cached IsNot Nothing Then Return _cached
        Dim items = New List(Of OfficeProduct)
        AddClickToRun(items)
        ' Classic installs are scanned only when Click-to-Run reports nothing, so a machine with
        ' both lists only the Click-to-Run products.
        If items.Count = 0 Then AddInstalledMsi(items)
        _cached = items
        Return _cached
    End Function

    ''' <summary>
    ''' True when any Office version is installed.
    ''' </summary>
    Friend Function IsInstalled() As Boolean
        Return Installed.Count > 0
    End Function

    ''' <summary>
    ''' Short summary lines for the warning dialog.
    ''' </summary>
    Friend Function SummaryText() As String
        Dim products = Installed()
        If products.Count = 0 Then Return ""
        Dim unsupported = FirstUnsupported()
        ' Only the first out-of-support product is named, even if several have ended.
        If unsupported IsNot Nothing Then Return unsupported.Name & " is out of support"
        Return "Installed Office is Current"
    End Function

    ''' <summary>
    ''' The first installed Office version whose support has ended, or Nothing
    ''' when every installed version is supported. Unknown support dates are
    ''' treated as supported.
    ''' </summary>
    Friend Function FirstUnsupported() As OfficeProduct
        For Each product In Installed()
            If Not product.IsSupported Then Return product
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Where to send the user for details about Office support: the lifecycle
    ''' page of the out-of-support product (or else of the first installed
    ''' product), or the lifecycle FAQ
    ''' (OfficeLifecycleService.LifecycleFaqUrl) when there is no such page.
    ''' </summary>
    Friend Function GetSupportInfoUrl() As String
        Dim product = FirstUnsupported()
        If product Is Nothing Then
            Dim installedProducts = Installed()
            If installedProducts.Count = 0 Then Return OfficeLifecycleService.LifecycleFaqUrl
            ' With nothing out of support, the link goes to the first detected product's page.
            product = installedProducts(0)
        End If
        Dim page = OfficeLifecycleService.PageUrl(product.Release)
        Return If(page.Length > 0, page, OfficeLifecycleService.LifecycleFaqUrl)
    End Function

    ''' <summary>
    ''' The release tokens for the installed Office products, which the
    ''' lifecycle refresh checks against Microsoft regardless of whether they
    ''' were installed by Click-to-Run or classically.
    ''' </summary>
    Friend Function InstalledReleases() As List(Of String)
        Dim releases = New List(Of String)
        For Each product In Installed()
            ' Products with no release are left out, so they are never refreshed and keep an
            ' unknown support date. Duplicates are allowed here, since RefreshAsync de-duplicates
            ' them.
            If product.Release.Length > 0 Then releases.Add(product.Release)
        Next
        Return releases
    End Function

    ''' <summary>
    ''' Discards the detection result so the next call to Installed rescans the
    ''' registry and picks up the current support end dates.
    ''' </summary>
    Friend Sub ResetCache()
        _cached = Nothing
    End Sub

    ''' <summary>
    ''' True when no installed Office version is out of support. Also true
    ''' when Office is not installed.
    ''' </summary>
    Friend Function AllSupported() As Boolean
        For Each product In Installed()
            If Not product.IsSupported Then Return False
        Next
        Return True
    End Function

    Private Sub AddClickToRun(products As List(Of OfficeProduct))
        Try
            Using key = Registry.LocalMachine.OpenSubKey(ClickToRunKey)
                If key Is Nothing Then Return
                Dim releaseIds = TryCast(key.GetValue("ProductReleaseIds"), String)
                If String.IsNullOrWhiteSpace(releaseIds) Then Return
                Dim versionToReport = TryCast(key.GetValue("VersionToReport"), String)
                Dim platform = TryCast(key.GetValue("Platform"), String)
                Dim channel = ChannelName(TryCast(key.GetValue("CDNBaseUrl"), String),
                                          TryCast(key.GetValue("UpdateChannel"), String))

                ' ProductReleaseIds is comma-separated. For example,
                ' "O365ProPlusRetail,VisioPro2019Retail" yields two products that share one
                ' version, bitness and channel.
                For Each releaseId As String In releaseIds.Split(","c)
                    Dim releaseIdText = releaseId.Trim
                    If releaseIdText.Length = 0 Then Continue For
                    Dim product = New OfficeProduct With {
                        .Name = ProductName(releaseIdText),
                        .Version = If(versionToReport, ""),
                        .Bitness = BitnessName(platform),
                        .Channel = channel
                    }
                    ApplySupport(product, releaseIdText)
                    products.Add(product)
                Next
            End Using
        Catch ex As Exception
            ' Detection failed; give up silently.
        End Try
    End Sub

    ' Maps a Click-to-Run release identifier, such as "O365ProPlusRetail" or
    ' "ProPlus2019Volume", to a display name.
    Private Function ProductName(releaseId As String) As String
        Dim text = releaseId.Trim
        ' Subscription ids are recognised before any year is looked for. The "Microsoft 365"
        ' prefix of this name is what ApplySupport tests, so changing this text breaks
        ' subscription detection.
        If text.StartsWith("O365", StringComparison.OrdinalIgnoreCase) _
            OrElse text.IndexOf("Microsoft365", StringComparison.OrdinalIgnoreCase) >= 0 Then Return "Microsoft 365 Apps"

        Dim version = YearIn(text)
        Dim suite = "Office"
        ' The first match wins, so an id containing both "Visio" and "ProPlus" is labelled Visio.
        ' Example: "ProPlus2019Volume" becomes "Office Professional Plus 2019".
        If text.IndexOf("Visio", StringComparison.OrdinalIgnoreCase) >= 0 Then
            suite = "Visio"
        ElseIf text.IndexOf("Project", StringComparison.OrdinalIgnoreCase) >= 0 Then
            suite = "Project"
        ElseIf text.IndexOf("HomeBusiness", StringComparison.OrdinalIgnoreCase) >= 0 Then
            suite = "Office Home & Business"
        ElseIf text.IndexOf("HomeStudent", StringComparison.OrdinalIgnoreCase) >= 0 Then
            suite = "Office Home & Student"
        ElseIf text.IndexOf("ProPlus", StringComparison.OrdinalIgnoreCase) >= 0 Then
            suite = "Office Professional Plus"
        ElseIf text.IndexOf("Standard", StringComparison.OrdinalIgnoreCase) >= 0 Then
            suite = "Office Standard"
        End If
        Return If(version.Length > 0, suite & " " & version, suite)
    End Function

    Private Function YearIn(text As String) As String
        For Each release In OfficeLifecycleService.KnownReleases
            ' Matching is an ordinal substring search over the fallback keys only, so "365" is
            ' never returned from here.
            If text.IndexOf(release, StringComparison.Ordinal) >= 0 Then Return release
        Next
        Return ""
    End Function

    ' Resolves the release tied to the lifecycle pages. A subscription
    ' (Microsoft 365) product gets the subscription token so it links to its
    ' own lifecycle page and support end. Purchased major versions use their
    ' release year, taken from the release identifier or else from the name.
    Private Sub ApplySupport(product As OfficeProduct, releaseId As String)
        ' This relies on ProductName's exact "Microsoft 365 Apps" output, not on the release id.
        If product.Name.StartsWith("Microsoft 365", StringComparison.OrdinalIgnoreCase) Then
            product.IsSubscription = True
            product.Release = OfficeLifecycleService.SubscriptionRelease
            product.SupportEnds = OfficeLifecycleService.SupportEndFor(product.Release)
        Else
            Dim release = YearIn(releaseId)
            If release.Length = 0 Then release = YearIn(product.Name)
            ' With no year found, Release stays "" and SupportEnds stays Nothing, so the product
            ' shows "Support status unknown" and counts as supported.
            If release.Length = 0 Then Return
            product.Release = release
            product.SupportEnds = OfficeLifecycleService.SupportEndFor(release)
        End If
    End Sub

    Private Function BitnessName(platform As String) As String
        If String.IsNullOrWhiteSpace(platform) Then Return ""
        If platform.Equals("x64", StringComparison.OrdinalIgnoreCase) Then Return "64-bit"
        If platform.Equals("x86", StringComparison.OrdinalIgnoreCase) Then Return "32-bit"
        ' Values other than x64 and x86 are shown unchanged.
        Return platform
    End Function

    ' Maps Microsoft's Click-to-Run update-channel IDs (in the CDN URL and
    ' UpdateChannel value) to readable names.
    Private Function ChannelName(cdnUrl As String, updateChannel As String) As String
        ' VB's & treats Nothing as an empty string, so either value may be missing. Lowercasing
        ' lets the lowercase ids below match whatever case the registry holds. Unrecognised ids
        ' give "".
        Dim value = (cdnUrl & " " & updateChannel).ToLowerInvariant
        If value.Contains("492350f6-3a01-4f97-b9c0-c7c6ddf67d60") Then Return "Current Channel"
        If value.Contains("7ffbc6bf-bc32-4f92-8982-f9dd17fd3114") Then Return "Semi-Annual Channel"
        If value.Contains("b8f9b850-328d-4355-9145-c59439a0c4cf") Then Return "Current Channel (Preview)"
        If value.Contains("55336b82-a18d-4dd6-b5f6-9e5095c314a6") Then Return "Monthly Enterprise Channel"
        If value.Contains("2e148de9-61c8-4051-b103-4af54baffbb4") Then Return "Beta Channel"
        Return ""
    End Function

    Private Sub AddInstalledMsi(products As List(Of OfficeProduct))
        For Each entry In VersionNames
            Try
                ' For example, "SOFTWARE\Microsoft\Office\14.0\Common\InstallRoot". The version
                ' number becomes the product's Version.
                Using key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Office\" & entry.Key & "\Common\InstallRoot")
                    If key Is Nothing Then Continue For
                    Dim installPath = TryCast(key.GetValue("Path"), String)
                    ' A leftover key without an install Path is not reported as an install.
                    If String.IsNullOrWhiteSpace(installPath) Then Continue For
                    Dim product = New OfficeProduct With {
                        .Name = MsiProductName(entry.Key, entry.Value),
                        .Version = entry.Key
                    }
                    ' Classic installs have no release id, so the year comes from the name. For
                    ' example, "Office 2016 or later" resolves to "2016".
                    ApplySupport(product, product.Name)
                    products.Add(product)
                End Using
            Catch ex As Exception
                ' Detection failed for this version; check for others.
            End Try
        Next
    End Sub

    ' For a classic (MSI) install, reports the actual product name from the
    ' registry uninstall entries instead of the simplified display name.
    ' Reads both the 64-bit and 32-bit uninstall hives so a 32-bit suite
    ' installed on 64-bit Windows is found with the same logic, and falls back
    ' to fallback only when no matching product entry can be read.
    Private Function MsiProductName(version As String, fallback As String) As String
        Dim hives As String() = {
            "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall",
            "SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
        }
        For Each hive In hives
            Try
                Using uninstall = Registry.LocalMachine.OpenSubKey(hive)
                    If uninstall Is Nothing Then Continue For
                    For Each subKeyName In uninstall.GetSubKeyNames
                        Using subKey = uninstall.OpenSubKey(subKeyName)
                            ' ?. covers a subkey that was removed between listing and opening it.
                            Dim displayName = TryCast(subKey?.GetValue("DisplayName"), String)
                            If String.IsNullOrWhiteSpace(displayName) Then Continue For
                            If displayName.IndexOf("Microsoft Office", StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
                            If displayName.IndexOf("MUI", StringComparison.OrdinalIgnoreCase) >= 0 Then Continue For
                            If displayName.IndexOf("Language", StringComparison.OrdinalIgnoreCase) >= 0 Then Continue For
                            ' Only an entry whose version matches this install root is used.
                            Dim displayVersion = TryCast(subKey.GetValue("DisplayVersion"), String)
                            If displayVersion Is Nothing OrElse Not displayVersion.StartsWith(version & ".", StringComparison.Ordinal) Then Continue For
                            ' Requiring a known year means ApplySupport can always derive a
                            ' release from the name returned here.
                            If YearIn(displayName).Length = 0 Then Continue For
                            Return displayName.Trim
                        End Using
                    Next
                End Using
            Catch ex As Exception
                ' Fall through to the computed name.
            End Try
        Next
        Return fallback
    End Function
End Module
