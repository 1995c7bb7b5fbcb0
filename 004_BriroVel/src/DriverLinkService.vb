''' <summary>
''' Turns an identified component or device into the best URL that leads a
''' technician to its drivers or firmware. A maker's own download page when the
''' part is recognized, otherwise a web search for "{part} drivers". No network
''' calls, no downloading: the link is only built.
''' </summary>
Friend Module DriverLinkService

    Friend NotInheritable Class DriverLink
        Friend Property Url As String = ""
        Friend Property Description As String = ""
        Friend ReadOnly Property Exists As Boolean
            Get
                ' Every builder returns a DriverLink, never Nothing; an empty Url marks that no
                ' link could be built.
                Return Url.Length > 0
            End Get
        End Property
    End Class

    ' URL templates with a {0} for the machine identifier, keyed by the maker they
    ' apply to and matched case-insensitively.
    Private ReadOnly Templates As New Dictionary(Of String, String)(System.StringComparer.OrdinalIgnoreCase) From {
        {"Dell", "https://www.dell.com/support/home/en-us/product-support/servicetag/{0}/drivers"},
        {"Lenovo", "https://pcsupport.lenovo.com/us/en/products/{0}/downloads"}}

    ' ASUS family -> lowercase slug, in match order so the most specific word wins.
    Private ReadOnly AsusFamilies As String()() = {
        New String() {"ROG STRIX", "rog-strix"},
        New String() {"ROG MAXIMUS", "rog-maximus"},
        New String() {"ROG CROSSHAIR", "rog-crosshair"},
        New String() {"ROG ZENITH", "rog-zenith"},
        New String() {"ROG", "rog"},
        New String() {"TUF GAMING", "tuf-gaming"},
        New String() {"PROART", "proart"},
        New String() {"PRIME", "prime"}}

    ''' <summary>
    ''' Keyed by the short brand ShortenMaker returns; a hit puts the site in front of the search
    ''' terms.
    ''' </summary>
    Private ReadOnly SupportSites As New Dictionary(Of String, String)(System.StringComparer.OrdinalIgnoreCase) From {
        {"HP", "support.hp.com"},
        {"ASUS", "asus.com/support"},
        {"Acer", "acer.com/us-en/support"},
        {"MSI", "msi.com/support"},
        {"Gigabyte", "gigabyte.com/support"},
        {"Samsung", "samsung.com/support"},
        {"Dynabook", "support.dynabook.com"},
        {"Microsoft", "support.microsoft.com/surface"},
        {"Razer", "mysupport.razer.com"},
        {"Framework", "knowledgebase.frame.work"}}

    ' Verbose WMI maker strings -> the short form a search should use.
    Private ReadOnly MakerAliases As New Dictionary(Of String, String)(System.StringComparer.OrdinalIgnoreCase) From {
        {"Micro-Star International", "MSI"},
        {"ASUSTeK", "ASUS"},
        {"Hewlett-Packard", "HP"},
        {"Gigabyte Technology", "Gigabyte"},
        {"Samsung Electronics", "Samsung"},
        {"Toshiba", "Dynabook"},
        {"Acer", "Acer"},
        {"Notebook", ""}}

    ''' <summary>A driver link for the detected motherboard model.</summary>
    Friend Function ForMotherboard(board As String) As DriverLink
        Dim link As New DriverLink
        ' Runs of spaces shrink to one and Nothing becomes empty; tabs are not split on.
        Dim model As String = Collapse(board)
        If model.Length = 0 Then Return link

        If model.StartsWith("ASUS", System.StringComparison.OrdinalIgnoreCase) Then
            ' Longest prefix first: StripLeading stops at the first match, so trying 'ASUS' first
            ' would leave 'TeK COMPUTER INC.' in front of the model.
            Dim family As String = Collapse(StripLeading(model, "ASUSTeK COMPUTER INC.", "ASUSTeK COMPUTER",
                                                         "ASUSTeK", "ASUS"))
            ' A board named only by its maker leaves nothing here and falls through to the web
            ' search.
            If family.Length > 0 Then
                Dim slug As String = String.Join("-", family.Split(" "c)).ToLowerInvariant()
                Dim line As String = AsusFamily(family)
                ' Example: 'ASUSTeK COMPUTER INC. ROG STRIX B550-F GAMING' gives line 'rog-strix',
                ' slug 'rog-strix-b550-f-gaming' and model2Name 'ROG-STRIX-B550-F-GAMING'.
                link.Url = "https://www.asus.com/us/motherboards-components/motherboards/" &
                    Uri.EscapeDataString(line) & "/" & Uri.EscapeDataString(slug) &
                    "/helpdesk_download?model2Name=" & Uri.EscapeDataString(String.Join("-", family.Split(" "c)).ToUpperInvariant())
                link.Description = "Open ASUS downloads for " & family
                Return link
            End If
        End If

        link.Url = "https://www.google.com/search?q=" & Uri.EscapeDataString(model & " drivers")
        link.Description = "Search for " & model & " drivers"
        Return link
    End Function

    Private Function AsusFamily(model As String) As String
        For Each pair As String() In AsusFamilies
            If model.StartsWith(pair(0), System.StringComparison.OrdinalIgnoreCase) Then Return pair(1)
        Next
        ' With no listed family the first word is the line: 'TUF B450M-PLUS' does not start with
        ' 'TUF GAMING' and gives 'tuf'.
        Dim first As String = model.Split(" "c)(0)
        Return first.ToLowerInvariant()
    End Function

    Private Function StripLeading(text As String, ParamArray prefixes As String()) As String
        ' The first matching prefix wins, so callers must list a longer prefix before any shorter
        ' one it starts with.
        For Each p As String In prefixes
            If text.StartsWith(p, System.StringComparison.OrdinalIgnoreCase) Then
                Return text.Substring(p.Length).Trim()
            End If
        Next
        Return text
    End Function

    Private Function Collapse(text As String) As String
        If text Is Nothing Then Return ""
        Return String.Join(" ", text.Split(" "c, System.StringSplitOptions.RemoveEmptyEntries))
    End Function

    ''' <summary>
    ''' A driver link for the detected display adapter - the graphics vendor's driver
    ''' downloads. These sites aren't model-specific, but they're the right place to
    ''' send a technician. Returns an empty link when the vendor isn't recognized.
    ''' </summary>
    Friend Function ForGraphics(adapter As String) As DriverLink
        Dim link As New DriverLink
        Dim name As String = Collapse(adapter)
        If name.Length = 0 Then Return link

        ' Vendors are tried NVIDIA, AMD, Intel, and the first hit wins. The trailing space on
        ' short needles such as 'ATI ' keeps them from matching inside words like 'Corporation'.
        If Mentions(name, "NVIDIA", "GeForce", "Quadro", "RTX ", "GTX ", "Tesla") Then
            link.Url = "https://www.nvidia.com/en-us/drivers/"
            link.Description = "Open NVIDIA's driver downloads"
        ElseIf Mentions(name, "AMD", "Radeon", "FirePro", "ATI ") Then
            link.Url = "https://www.amd.com/en/support"
            link.Description = "Open AMD's driver downloads"
        ElseIf Mentions(name, "Intel", "Iris", "UHD Graphics", "HD Graphics", "Arc ") Then
            link.Url = "https://www.intel.com/content/www/us/en/download-center/home.html"
            link.Description = "Open Intel's driver downloads"
        End If
        Return link
    End Function

    ''' <summary>True when text contains any of the needles, case-insensitively.</summary>
    Private Function Mentions(text As String, ParamArray needles As String()) As Boolean
        For Each needle As String In needles
            If text.IndexOf(needle, System.StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>The best driver link the snapshot's device data allows.</summary>
    Friend Function ForDevice(snapshot As DeviceInfoService.DeviceSnapshot) As DriverLink
        Dim link As New DriverLink
        If snapshot Is Nothing Then Return link

        Dim maker As String = snapshot.Manufacturer.Trim()
        Dim model As String = snapshot.Model.Trim()

        ' Dell's page is keyed by the service tag in SerialNumber; a Dell without one falls
        ' through to the web search.
        If maker.StartsWith("Dell", System.StringComparison.OrdinalIgnoreCase) AndAlso snapshot.SerialNumber.Length > 0 Then
            link.Url = String.Format(Templates("Dell"), Uri.EscapeDataString(snapshot.SerialNumber))
            link.Description = "Open Dell's driver downloads for service tag " & snapshot.SerialNumber
            Return link
        End If

        If maker.StartsWith("Lenovo", System.StringComparison.OrdinalIgnoreCase) Then
            ' Lenovo's page is keyed by machine type; when ProductName yields none, the web search
            ' is used instead.
            Dim machineType As String = MachineTypeOf(snapshot.ProductName)
            If machineType.Length > 0 Then
                link.Url = String.Format(Templates("Lenovo"), Uri.EscapeDataString(machineType))
                link.Description = "Open Lenovo's downloads for machine type " & machineType
                Return link
            End If
        End If

        Dim terms As String = SearchTerms(maker, model)
        ' An HP product number is added to the search. If the model gave no terms, the search
        ' becomes 'support.hp.com <product> drivers'.
        If maker.StartsWith("HP", System.StringComparison.OrdinalIgnoreCase) OrElse
           maker.StartsWith("Hewlett", System.StringComparison.OrdinalIgnoreCase) Then
            Dim product As String = HpProductNumber(snapshot.SystemSku)
            If product.Length > 0 Then
                terms = If(terms.Length > 0, terms & " " & product, "support.hp.com " & product)
            End If
        End If
        ' Nothing to search for: no model, and for HP no product number either.
        If terms.Length = 0 Then Return link

        link.Url = "https://www.google.com/search?q=" & Uri.EscapeDataString(terms & " drivers")
        link.Description = "Search for " & terms & " drivers"
        Return link
    End Function

    ''' <summary>An HP SKU reads like 'ProductNumber#Option'; the part before the first # is the product number a search recognizes.</summary>
    Private Function HpProductNumber(sku As String) As String
        Dim trimmed As String = sku.Trim()
        If trimmed.Length = 0 Then Return ""
        Dim hash As Integer = trimmed.IndexOf("#"c)
        ' Example: 'ABC12UA#ABA' gives 'ABC12UA'. A # at position 0 is not taken as a separator,
        ' so that SKU is kept whole.
        If hash > 0 Then trimmed = trimmed.Substring(0, hash)
        Return trimmed.Trim()
    End Function

    ''' <summary>Lenovo product names begin with the four-character machine type that Lenovo's download pages are keyed by. Returns empty unless those four characters are letters or digits with at least one digit.</summary>
    Private Function MachineTypeOf(productName As String) As String
        Dim text As String = productName.Trim()
        If text.Length < 4 Then Return ""
        ' Example: a name starting '20ab' gives '20AB'; one starting 'ThinkPad' gives 'Thin',
        ' which has no digit, so empty.
        Dim machineType As String = text.Substring(0, 4)
        For Each character As Char In machineType
            If Not Char.IsLetterOrDigit(character) Then Return ""
        Next
        For Each character As Char In machineType
            If Char.IsDigit(character) Then Return machineType.ToUpperInvariant()
        Next
        Return ""
    End Function

    Private Function SearchTerms(maker As String, model As String) As String
        If model.Length = 0 Then Return ""
        Dim brand As String = ShortenMaker(maker)
        Dim terms As String
        ' The brand is not repeated when the model already names it. Example: maker 'Acer', model
        ' 'Aspire 5' gives 'acer.com/us-en/support Acer Aspire 5'.
        If brand.Length = 0 OrElse model.Contains(brand, StringComparison.OrdinalIgnoreCase) Then
            terms = model
        Else
            terms = brand & " " & model
        End If
        Dim site As String = Nothing
        If brand.Length > 0 AndAlso SupportSites.TryGetValue(brand, site) Then
            terms = site & " " & terms
        End If
        Return terms
    End Function

    Private Function ShortenMaker(maker As String) As String
        For Each entry As KeyValuePair(Of String, String) In MakerAliases
            ' Aliases match as prefixes. An alias to empty, as for 'Notebook', means no brand, so
            ' the search uses the model alone and no support site.
            If maker.StartsWith(entry.Key, System.StringComparison.OrdinalIgnoreCase) Then Return entry.Value
        Next
        Dim name As String = maker
        For Each suffix As String In {" CO., LTD.", " COMPUTER INC.", " Computer Inc", " Inc.", " Inc", " Corporation",
                                      " Corp.", " Corp", " Ltd.", " Ltd", " GmbH", " LLC"}
            If name.EndsWith(suffix, System.StringComparison.OrdinalIgnoreCase) Then
                name = name.Substring(0, name.Length - suffix.Length).Trim()
            End If
        Next
        ' Each suffix is tried once, in list order, and leftover punctuation is trimmed: 'Foo,
        ' Inc.' loses ' Inc.' and then its comma, giving 'Foo'.
        Return name.TrimEnd(","c, "."c, " "c)
    End Function

End Module
