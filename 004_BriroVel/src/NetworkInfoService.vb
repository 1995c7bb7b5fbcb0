Option Strict On
Option Explicit On

Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Module NetworkInfoService

    ''' <summary>
    ''' Only icons that were actually found are stored, so an app without an icon is looked up again
    ''' on every call. Keys are compared case-insensitively, the same way as the usage rows.
    ''' </summary>
    Private ReadOnly IconCache As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Resolved IPv4 configuration of the adapter actually carrying traffic: the IP address,
    ''' the subnet mask, the default gateway, DNS1/DNS2, and the connection type. The "no usable
    ''' connection" variant (Found = False) leaves every string empty.</summary>
    Friend NotInheritable Class IpConfig
        Friend Property Found As Boolean
        Friend Property AdapterName As String = ""
        Friend Property ConnectionType As String = ""
        Friend Property IpAddress As String = ""
        Friend Property SubnetMask As String = ""
        Friend Property DefaultGateway As String = ""
        Friend Property Dns1 As String = ""
        Friend Property Dns2 As String = ""
    End Class

    ''' <summary>Total bytes sent and received over the internet connection in the last 30 days.
    ''' Found is False when there's no usable connection or no usage to report; BytesSent/BytesReceived
    ''' are then zero.</summary>
    Friend NotInheritable Class DataUsage
        Friend Property Found As Boolean
        Friend Property BytesSent As Long
        Friend Property BytesReceived As Long
    End Class

    ''' <summary>One app's share of recent traffic, used for the ranked breakdown the GUI shows.</summary>
    Friend NotInheritable Class AppUsage
        Friend Property Name As String = ""
        Friend Property AttributionId As String = ""
        ''' <summary>The AttributionThumbnail: the app's own icon as the OS attributes it. May be Nothing
        ''' when the attribution carries no icon.</summary>
        Friend Property Thumbnail As Windows.Storage.Streams.IRandomAccessStreamReference
        Friend Property BytesSent As Long
        Friend Property BytesReceived As Long
        Friend ReadOnly Property TotalBytes As Long
            Get
                Return BytesSent + BytesReceived
            End Get
        End Property
    End Class

    Friend Enum UsageWindow
        Last24Hours = 0
        Last7Days = 1
        Last30Days = 2
    End Enum

    ''' <summary>Returns the best IPv4 configuration for the connection-summary panel: interfaces that
    ''' are "Up" and have an IPv4 address are walked in order, and the first one with a default gateway
    ''' is returned immediately. If no interface has a gateway, the first candidate is returned so the
    ''' IP, subnet, and DNS still show.</summary>
    Friend Function GetActiveIpConfig() As IpConfig
        ' This holds the first eligible interface that has no gateway. It is returned only if no
        ' interface with a gateway turns up.
        Dim fallback As IpConfig = Nothing
        Try
            For Each ni In NetworkInterface.GetAllNetworkInterfaces()
                If ni.OperationalStatus <> OperationalStatus.Up Then Continue For
                If ni.NetworkInterfaceType = NetworkInterfaceType.Loopback _
                OrElse ni.NetworkInterfaceType = NetworkInterfaceType.Tunnel Then Continue For

                Dim props = ni.GetIPProperties()

                Dim ipAddr As String = ""
                Dim mask As String = ""
                For Each addr In props.UnicastAddresses
                    If addr.Address.AddressFamily = AddressFamily.InterNetwork Then
                        ipAddr = addr.Address.ToString()
                        ' IPv4Mask is absent on some configs even though the address and the gateway are fine.
                        Try
                            mask = addr.IPv4Mask.ToString()
                        Catch ex As Exception
                            mask = ""
                        End Try
                        ' Only the first IPv4 address of the interface is shown. Any further
                        ' addresses are ignored.
                        Exit For
                    End If
                Next
                ' Interfaces without an IPv4 address are skipped, so an IPv6-only connection never
                ' shows up here.
                If ipAddr.Length = 0 Then Continue For

                Dim gateway As String = ""
                For Each gw In props.GatewayAddresses
                    If gw.Address.AddressFamily = AddressFamily.InterNetwork Then
                        gateway = gw.Address.ToString()
                        Exit For
                    End If
                Next

                Dim dns As New List(Of String)
                For Each d In props.DnsAddresses
                    If d.AddressFamily = AddressFamily.InterNetwork Then dns.Add(d.ToString())
                Next
                ' If there are no IPv4 DNS servers, the IPv6 ones are listed instead, so Dns1 and
                ' Dns2 can hold IPv6 text.
                If dns.Count = 0 Then
                    For Each d In props.DnsAddresses : dns.Add(d.ToString()) : Next
                End If

                Dim candidate As New IpConfig With {
                    .Found = True,
                    .AdapterName = ni.Name,
                    .ConnectionType = If(ni.NetworkInterfaceType = NetworkInterfaceType.Wireless80211, "Wi-Fi", "Ethernet"),
                    .IpAddress = ipAddr,
                    .SubnetMask = mask,
                    .DefaultGateway = gateway,
                    .Dns1 = If(dns.Count > 0, dns(0), ""),
                    .Dns2 = If(dns.Count > 1, dns(1), "")}

                ' condition: prefer an interface with a gateway; fall back to this candidate otherwise.
                If gateway.Length > 0 Then Return candidate
                If fallback Is Nothing Then fallback = candidate
            Next
        Catch ex As Exception
            ' some adapters reject IP-property queries unpredictably (e.g. "parameter is incorrect");
            ' swallow it and return whatever candidate was found so far.
        End Try

        ' If an adapter throws partway through the walk, the gateway-less candidate collected so
        ' far is still returned. With none, Found is False and every string is empty.
        Return If(fallback, New IpConfig())
    End Function

    ''' <summary>A snapshot of the bytes received and sent by the chosen connection. Found is False when
    ''' there's no usable connection or its counters couldn't be read.</summary>
    Friend Structure TrafficCounters
        Friend Found As Boolean
        Friend BytesReceived As Long
        Friend BytesSent As Long
        ''' <summary>When the snapshot was read, in UTC.</summary>
        Friend Taken As Date
    End Structure

    ''' <summary>Total bytes received and sent by the connection this PC has gone online through, to be
    ''' compared against an earlier snapshot by the traffic meter. Of the interfaces that are Up and have
    ''' an IPv4 address, the first one with an IPv4 default gateway is chosen; if none has a gateway, the
    ''' first eligible one in NetworkInterface.GetAllNetworkInterfaces() order is used.
    ''' Found stays False when there's no such interface or the OS won't answer the query.</summary>
    Friend Function GetTrafficCounters() As TrafficCounters
        ' Taken is stamped before the interfaces are read, and it is set even when Found ends up
        ' False.
        Dim snapshot = New TrafficCounters With {.Taken = Date.UtcNow}
        Try
            Dim chosen As NetworkInterface = Nothing
            Dim chosenHasGateway As Boolean = False
            For Each ni In NetworkInterface.GetAllNetworkInterfaces()
                If ni.OperationalStatus <> OperationalStatus.Up Then Continue For
                If ni.NetworkInterfaceType = NetworkInterfaceType.Loopback _
                OrElse ni.NetworkInterfaceType = NetworkInterfaceType.Tunnel Then Continue For
                Dim props = ni.GetIPProperties()
                Dim hasIpAddress As Boolean = False
                For Each addrEntry In props.UnicastAddresses
                    If addrEntry.Address.AddressFamily = AddressFamily.InterNetwork Then hasIpAddress = True : Exit For
                Next
                If Not hasIpAddress Then Continue For
                Dim hasGateway As Boolean = False
                For Each gw In props.GatewayAddresses
                    If gw.Address.AddressFamily = AddressFamily.InterNetwork _
                    AndAlso Not gw.Address.Equals(IPAddress.Any) Then hasGateway = True : Exit For
                Next
                ' take the first eligible interface, replacing it only by the first one that has a
                ' gateway when the current choice has none
                If chosen Is Nothing OrElse
                   (hasGateway AndAlso Not chosenHasGateway) Then
                    ' Once the chosen interface has a gateway it is never replaced, so the first
                    ' interface with a gateway wins.
                    chosen = ni : chosenHasGateway = hasGateway
                End If
            Next
            If chosen Is Nothing Then Return snapshot ' no connection (yet): found = False
            ' These are running totals for the interface. Only the difference between two
            ' snapshots of the same interface gives the traffic in between. (The IPv4 view reads the
            ' same interface counters, and Mono implements only it.)
            Dim stats = chosen.GetIPv4Statistics()
            snapshot.BytesReceived = stats.BytesReceived
            snapshot.BytesSent = stats.BytesSent
            snapshot.Found = True
        Catch ex As Exception
            ' an adapter the OS won't answer for: Found stays False, so the caller reads it as "nothing to compare"
        End Try
        Return snapshot
    End Function

    ''' <summary>Attributed app usage across the selected window, ranked busiest first. Reads the
    ''' OS's own per-network usage report over every connection profile, so every app's number is
    ''' measured by Windows. Returns an empty list when the report can't be read.</summary>
    Friend Function GetAppUsageAsync(window As UsageWindow) As Task(Of List(Of AppUsage))
        Dim endTime = DateTimeOffset.Now
        Dim startTime As DateTimeOffset
        Select Case window
            ' Only the 24-hour window counts back from now. The 7- and 30-day windows start at
            ' local midnight, so at 15:00 the 7-day window covers 7 days and 15 hours.
            Case UsageWindow.Last24Hours : startTime = endTime.AddHours(-24)
            Case UsageWindow.Last7Days : startTime = New DateTimeOffset(Date.Today.AddDays(-7))
            Case Else : startTime = New DateTimeOffset(Date.Today.AddDays(-30))
        End Select
        Return GetAppUsageBetweenAsync(startTime, endTime)
    End Function

    ''' <summary>Attributed usage over the most recent few seconds (at least 15), relative to now, for
    ''' the activity panel's ranking.</summary>
    Friend Function GetRecentAppUsageAsync(windowSeconds As Integer) As Task(Of List(Of AppUsage))
        Dim endTime = DateTimeOffset.Now
        ' Requests shorter than 15 seconds are widened: 5 becomes 15, while 60 stays 60.
        Dim startTime = endTime.AddSeconds(-Math.Max(15, windowSeconds))
        Return GetAppUsageBetweenAsync(startTime, endTime)
    End Function

    Private Async Function GetAppUsageBetweenAsync(startTime As DateTimeOffset, endTime As DateTimeOffset) As Task(Of List(Of AppUsage))
        ' Usage from every profile is merged per app here. The key is the attribution id, compared
        ' case-insensitively.
        Dim byApp As New Dictionary(Of String, AppUsage)(StringComparer.OrdinalIgnoreCase)
        Try
            ' Roaming and Shared are left at DoNotCare so that usage is counted whatever the roaming
            ' or sharing state of the network.
            Dim states As New Windows.Networking.Connectivity.NetworkUsageStates With {
                .Roaming = Windows.Networking.Connectivity.TriStates.DoNotCare,
                .[Shared] = Windows.Networking.Connectivity.TriStates.DoNotCare}

            Dim profiles = Windows.Networking.Connectivity.NetworkInformation.GetConnectionProfiles()
            ' An empty list means no usage could be read, just as it does on failure.
            If profiles Is Nothing Then Return New List(Of AppUsage)()
            For Each profile In profiles
                If profile Is Nothing Then Continue For
                Dim entries As IReadOnlyList(Of Windows.Networking.Connectivity.AttributedNetworkUsage) = Nothing
                Try
                    entries = Await profile.GetAttributedNetworkUsageAsync(startTime, endTime, states)
                Catch ex As Exception
                    ' Attributed usage for this profile failed; move on and count the rest rather than
                    ' fail over one bad profile.
                    entries = Nothing
                End Try
                If entries Is Nothing Then Continue For
                For Each ent In entries
                    If ent Is Nothing Then Continue For
                    Dim name As String = If(ent.AttributionId, "")
                    ' Prefer the OS's display name; otherwise derive one from the attribution id, and
                    ' skip entries that have neither.
                    Dim displayName As String = If(ent.AttributionName, "")
                    If displayName.Length = 0 Then displayName = FriendlyNameFor(name)
                    If displayName.Length = 0 Then Continue For
                    ' rows are keyed on the attribution id, falling back to the display name.
                    Dim keyBase = If(name.Length > 0, name, displayName)
                    Dim usage As AppUsage = Nothing
                    If Not byApp.TryGetValue(keyBase, usage) Then
                        usage = New AppUsage() With {.Name = displayName, .AttributionId = name}
                        ' The app's own icon, taken straight off the attribution.
                        Try : usage.Thumbnail = ent.AttributionThumbnail : Catch ex As Exception : End Try
                        byApp(keyBase) = usage
                    End If
                    ' CLng throws an OverflowException for a count above Long.MaxValue. The outer
                    ' Catch then discards the whole result, not just this entry.
                    usage.BytesSent += CLng(ent.BytesSent)
                    usage.BytesReceived += CLng(ent.BytesReceived)
                Next
            Next
        Catch ex As Exception
            ' A failure outside the per-profile Try drops everything collected so far, not only
            ' the failing part.
            Return New List(Of AppUsage)()
        End Try
        ' Apps whose total is zero are left out of the ranking.
        Dim result = byApp.Values.Where(Function(u) u.TotalBytes > 0).ToList()
        ' This sorts busiest first. List.Sort is not stable, so apps with equal totals can come
        ' back in any order.
        result.Sort(Function(a, b) b.TotalBytes.CompareTo(a.TotalBytes))
        Return result
    End Function

    ''' <summary>The app's icon: decoded from the attribution's thumbnail or, failing that, looked up
    ''' on disk. Found icons are cached per attribution id (or name).</summary>
    Friend Async Function GetAppIconAsync(usage As AppUsage) As Task(Of Image)
        If usage Is Nothing Then Return Nothing
        ' This mirrors the key used in GetAppUsageBetweenAsync, so each usage row maps to one
        ' cache entry.
        Dim iconKey = If(usage.AttributionId.Length > 0, usage.AttributionId, usage.Name)
        If iconKey.Length = 0 Then Return Nothing
        Dim cachedIcon As Image = Nothing
        If IconCache.TryGetValue(iconKey, cachedIcon) Then Return cachedIcon
        ' fall back to the icon on disk when the attribution has no usable thumbnail
        Dim icon = Await ThumbnailIconAsync(usage)
        If icon Is Nothing Then
            ' The values are copied to locals so the thread-pool lambda captures only strings. The
            ' disk lookup enumerates processes and reads the registry, so it runs off the calling
            ' thread.
            Dim attributionId = usage.AttributionId
            Dim fallbackName = usage.Name
            icon = Await Task.Run(Function() IconFromDisk(attributionId, fallbackName))
        End If
        If icon IsNot Nothing Then IconCache(iconKey) = icon
        Return icon
    End Function

    ''' <summary>Decodes the attribution's thumbnail into a bitmap, or Nothing when there is none or it
    ''' can't be read.</summary>
    Private Async Function ThumbnailIconAsync(usage As AppUsage) As Task(Of Image)
        If usage.Thumbnail Is Nothing Then Return Nothing
        Try
            Using strm = Await usage.Thumbnail.OpenReadAsync()
                ' An empty stream returns before anything is read, so no zero-length decode is
                ' attempted.
                If strm Is Nothing OrElse strm.Size = 0 Then Return Nothing
                Using reader As New Windows.Storage.Streams.DataReader(strm.GetInputStreamAt(0))
                    Await reader.LoadAsync(CType(strm.Size, UInteger))
                    ' Sizes above Integer.MaxValue make CInt throw. The Catch turns that into
                    ' Nothing.
                    Dim bytes(CInt(strm.Size) - 1) As Byte
                    reader.ReadBytes(bytes)
                    Using ms As New System.IO.MemoryStream(bytes)
                        Using img As Image = Image.FromStream(ms)
                            ' This resulting Bitmap retains a copy of the pixels, so it outlives the stream
                            ' and the image above.
                            Return New Bitmap(img)
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>Resolves an app's readable name from its attribution id: the executable's file name for
    ''' apps that appear by file path. Other ids are returned as-is.</summary>
    Private Function FriendlyNameFor(attributionId As String) As String
        If String.IsNullOrWhiteSpace(attributionId) Then Return ""
        Try
            ' For example, "C:\Tools\app.exe" becomes "app.exe". Ids without a backslash come back
            ' unchanged.
            If attributionId.Contains("\"c) Then Return System.IO.Path.GetFileName(attributionId)
        Catch ex As Exception
        End Try
        Return attributionId
    End Function

#Region "Icons on disk"

    ''' <summary>Looks for the app's icon on disk: first the attribution id as a file path, then the
    ''' executable's path from the running processes, then from the registry's "App Paths".</summary>
    Private Function IconFromDisk(attributionId As String, fallbackName As String) As Image
        ' The attribution id is tried first as a full file path. Only then is a bare executable
        ' name worked out from it or from the display name.
        Dim fromId = IconFromFile(attributionId)
        If fromId IsNot Nothing Then Return fromId
        Dim exe = ExecutableNameOf(attributionId)
        If exe.Length = 0 Then exe = ExecutableNameOf(fallbackName)
        If exe.Length = 0 Then Return Nothing
        ' The running processes are searched before App Paths, so a copy that is running right now
        ' takes precedence over the registered one.
        fromId = IconFromFile(PathFromRunningProcess(exe))
        If fromId Is Nothing Then fromId = IconFromFile(PathFromAppPaths(exe))
        Return fromId
    End Function

    ''' <summary>Extracts the icon associated with a file. Nothing when the path is empty, doesn't exist,
    ''' or has no readable icon.</summary>
    Private Function IconFromFile(path As String) As Image
        If String.IsNullOrWhiteSpace(path) Then Return Nothing
        Try
            ' Relative paths, and paths that still carry quotes or arguments, fail this check and
            ' yield Nothing.
            If Not IO.File.Exists(path) Then Return Nothing
            Using fileIcon = System.Drawing.Icon.ExtractAssociatedIcon(path)
                If fileIcon Is Nothing Then Return Nothing
                Return fileIcon.ToBitmap()
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>The bare executable file name a path or attribution id names, or "" if it doesn't
    ''' name an .exe.</summary>
    Private Function ExecutableNameOf(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return ""
        Try
            ' For example, "C:\Apps\foo.exe" gives "foo.exe", while a name without ".exe" such as
            ' "foo" gives "".
            Dim fileName = If(value.Contains("\"c), System.IO.Path.GetFileName(value), value)
            If fileName.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then Return fileName
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>The full path of a running process's executable by its file name, from a table that is
    ''' refreshed at most every 30 seconds, since enumerating the processes is relatively expensive.
    ''' Processes that refuse to give up their main module are left out.</summary>
    Private _processPaths As Dictionary(Of String, String)
    Private _processPathsTaken As Date = Date.MinValue
    Private Function PathFromRunningProcess(exeName As String) As String
        ' The first call always refreshes, because _processPaths starts as Nothing. After that,
        ' the table is rebuilt only once it is more than 30 seconds old.
        If _processPaths Is Nothing OrElse
            (Date.UtcNow - _processPathsTaken).TotalSeconds > 30 Then RefreshProcessPaths()
        Dim path As String = Nothing
        ' RefreshProcessPaths always assigns a dictionary, so _processPaths is never Nothing here.
        If _processPaths.TryGetValue(exeName, path) Then Return path
        Return ""
    End Function

    Private Sub RefreshProcessPaths()
        Dim found As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Try
            For Each proc In Process.GetProcesses()
                Try
                    Dim modPath As String =
                        proc.MainModule?.FileName
                    If Not String.IsNullOrWhiteSpace(modPath) Then
                        Dim leaf = IO.Path.GetFileName(modPath)
                        ' When two processes share a file name, the first one enumerated supplies
                        ' the path.
                        If Not found.ContainsKey(leaf) Then found(leaf) = modPath
                    End If
                Catch ex As Exception
                Finally
                    ' Each Process is disposed even when reading its module failed.
                    proc.Dispose()
                End Try
            Next
        Catch ex As Exception
        End Try
        ' The table is replaced and re-stamped even if enumeration failed partway. A partial or
        ' empty table is then kept for the next 30 seconds.
        _processPaths = found
        _processPathsTaken = Date.UtcNow
    End Sub

    ''' <summary>The on-disk path from the registry's App Paths entry for a given executable name,
    ''' or "" if there's nothing there. (HKLM and then HKCU are both considered, and the value is
    ''' only sometimes quoted.)</summary>
    Private Function PathFromAppPaths(exeName As String) As String
        ' HKLM is checked before HKCU, and the first non-empty value wins.
        For Each hive In {Microsoft.Win32.Registry.LocalMachine,
                                Microsoft.Win32.Registry.CurrentUser}
            Try
                Using key = hive.OpenSubKey(
                        "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & exeName)
                    If key IsNot Nothing Then
                        ' This reads the key's unnamed default value. A non-string value gives
                        ' Nothing and is skipped.
                        Dim value = TryCast(key.GetValue(Nothing), String)
                        If Not String.IsNullOrWhiteSpace(value) Then
                            ' Only quote characters at the ends are removed. A value carrying
                            ' arguments then fails File.Exists in IconFromFile.
                            Return value.Trim(""""c)
                        End If
                    End If
                End Using
            Catch ex As Exception
            End Try
        Next
        Return ""
    End Function

#End Region

#Region "Data usage"

    ''' <summary>Total bytes sent and received over the internet connection profile in the last 30
    ''' days. Found is False when there's no internet connection, no usage, or the report fails.</summary>
    Friend Async Function GetLast30DaysUsageAsync() As Task(Of DataUsage)
        Try
            Dim profile = Windows.Networking.Connectivity.NetworkInformation.GetInternetConnectionProfile()
            If profile Is Nothing Then Return New DataUsage()
            Dim states As New Windows.Networking.Connectivity.NetworkUsageStates With {
                .Roaming = Windows.Networking.Connectivity.TriStates.DoNotCare,
                .[Shared] = Windows.Networking.Connectivity.TriStates.DoNotCare}
            Dim endTime = DateTimeOffset.Now
            ' The start is local midnight 30 days ago, so the window is 30 days plus the part of
            ' today that has passed.
            Dim startTime = New DateTimeOffset(Date.Today.AddDays(-30))
            Dim usages = Await profile.GetNetworkUsageAsync(startTime, endTime,
                Windows.Networking.Connectivity.DataUsageGranularity.Total, states)
            ' A profile with no usage entries reports Found = False, the same as having no
            ' connection.
            If usages Is Nothing OrElse usages.Count = 0 Then Return New DataUsage()
            Dim sent As Long = 0
            Dim received As Long = 0
            For Each entry In usages
                ' An overflowing count makes CLng throw. That lands in the Catch, and Found
                ' becomes False.
                sent += CLng(entry.BytesSent)
                received += CLng(entry.BytesReceived)
            Next
            Return New DataUsage With {.Found = True, .BytesSent = sent, .BytesReceived = received}
        Catch ex As Exception
            Return New DataUsage()
        End Try
    End Function

#End Region

#Region "Actions"

    Private ReadOnly Property IpconfigPath As String
        Get
            ' Using the full System folder path means the executable is not searched for in the
            ' working directory or on PATH.
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "ipconfig.exe")
        End Get
    End Property

    ''' <summary>Releases the address of this PC's connections with ipconfig. When the unelevated run
    ''' fails or asks for elevation, the same command is launched again elevated (which shows a UAC
    ''' prompt).</summary>
    Friend Function ReleaseAsync() As Task(Of Boolean)
        Return RunIpconfigAsync("/release")
    End Function

    Friend Function RenewAsync() As Task(Of Boolean)
        Return RunIpconfigAsync("/renew")
    End Function

    Private Async Function RunIpconfigAsync(argument As String) As Task(Of Boolean)
        Try
            Dim result = Await ProcessRunner.RunHiddenAsync(IpconfigPath, {argument}).ConfigureAwait(False)
            ' Success requires both a good result and no mention of "elevation" in either output
            ' stream. Anything else falls through to the elevated launch.
            If result.Succeeded AndAlso Not (result.StandardOutput & result.StandardError).Contains("elevation", StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
            ' The elevated run is not awaited for its outcome. True is returned after the delay
            ' whether or not the UAC prompt was accepted.
            ProcessRunner.LaunchToolElevated(IpconfigPath, {argument})
            ' The 3-second wait gives the elevated ipconfig time to act before the caller
            ' refreshes what it shows.
            Await Task.Delay(3000).ConfigureAwait(False)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Module
