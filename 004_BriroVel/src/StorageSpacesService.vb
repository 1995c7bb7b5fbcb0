Option Strict On
Option Explicit On

Imports System.Text.Json

''' <summary>
''' Resolves the member (physical) disks behind a Storage Spaces virtual
''' disk — the hardware drives that make up a pooled, mirrored, or
''' parity-protected disk.
''' </summary>
Friend Module StorageSpacesService

    ''' <summary>
    ''' In-memory cache of member lists keyed by their virtual disk's number.
    ''' </summary>
    Private ReadOnly MemberCache As New Dictionary(Of Integer, List(Of MemberDisk))

    ''' <summary>
    ''' Builds the pipeline query resolving a virtual disk's member hardware
    ''' disks with the Storage module's VirtualDisk and PhysicalDisk cmdlets.
    ''' </summary>
    Private Function CmdletQuery(diskNumber As Integer) As String
        ' Errors are silenced so standard output holds only JSON or nothing. Doubled braces
        ' are literal braces for String.Format.
        Return "$ErrorActionPreference='SilentlyContinue'; " &
            String.Format("$v = Get-VirtualDisk | Where-Object {{ (Get-Disk -VirtualDisk $_).Number -eq {0} }}; ", diskNumber) &
            "if ($v) { Get-PhysicalDisk -VirtualDisk $v | Select-Object DeviceId, FriendlyName, MediaType, BusType, Size | ConvertTo-Json -Compress }"
    End Function

    ''' <summary>
    ''' Builds a native CIM association traversal from a physical Disk object
    ''' to its VirtualDisk and then to PhysicalDisk rows.
    ''' </summary>
    Private Function AssociationQuery(diskNumber As Integer) As String
        ' This route walks CIM associations directly and does not depend on the Storage
        ' cmdlets.
        Return "$ErrorActionPreference='SilentlyContinue'; $d = Get-CimInstance -Namespace root/Microsoft/Windows/Storage -ClassName MSFT_Disk " &
            String.Format("-Filter 'Number={0}'; ", diskNumber) &
            "if ($d) { $v = Get-CimAssociatedInstance -InputObject $d -ResultClassName MSFT_VirtualDisk; " &
            "if ($v) { Get-CimAssociatedInstance -InputObject $v -ResultClassName MSFT_PhysicalDisk | Select-Object DeviceId, FriendlyName, MediaType, BusType, Size | ConvertTo-Json -Compress } }"
    End Function

    ''' <summary>
    ''' Parses a JSON members payload (a single object or an array) collecting
    ''' PhysicalDisk rows into the list. Rows without a numeric DeviceId are
    ''' skipped and an empty payload contributes nothing. The list is sorted
    ''' ascending by number so the result is deterministic regardless of which
    ''' query answered.
    ''' </summary>
    Private Sub Collect(payload As String, members As List(Of MemberDisk))
        ' An unmatched disk prints nothing, because the script's if-guard skips output, so the
        ' trimmed payload is empty.
        If payload.Length = 0 Then Return
        Using doc = JsonDocument.Parse(payload)
            Dim items As New List(Of JsonElement)
            ' ConvertTo-Json emits a bare object for a single row. Any other root kind
            ' contributes nothing.
            Select Case doc.RootElement.ValueKind
                Case JsonValueKind.Array
                    items.AddRange(doc.RootElement.EnumerateArray())
                Case JsonValueKind.Object
                    items.Add(doc.RootElement)
            End Select
            For Each el In items
                Dim num As Integer
                ' Text returns the raw value, so DeviceId parses whether it arrives as a JSON
                ' string or a number.
                If Not Integer.TryParse(Text(el, "DeviceId"), num) Then Continue For
                Dim sizeBytes As Long
                Dim sizeText As String = ""
                ' A missing, unparsable or zero Size leaves SizeText empty, and Caption then
                ' omits it.
                If Long.TryParse(Text(el, "Size"), sizeBytes) AndAlso sizeBytes > 0 Then
                    sizeText = DeviceInfoService.FormatDriveSize(sizeBytes)
                End If
                Dim mediaText = DeviceInfoService.DescribeMediaType(Text(el, "MediaType"))
                Dim typeText = DeviceInfoService.DescribeBusType(Text(el, "BusType"))
                Dim tokens As New List(Of String)
                If mediaText.Length > 0 Then tokens.Add(mediaText)
                If typeText.Length > 0 Then tokens.Add(typeText)
                members.Add(New MemberDisk With {
                    .Number = num,
                    .Name = Text(el, "FriendlyName"),
                    .SizeText = sizeText,
                    .MediaText = String.Join(" ", tokens)
                })
            Next
        End Using
        ' Sorting runs over the whole list after each call, including rows added earlier.
        members.Sort(Function(first, second) first.Number.CompareTo(second.Number))
    End Sub

    Private Function Text(element As JsonElement, name As String) As String
        If element.ValueKind <> JsonValueKind.Object Then Return ""
        Dim value As JsonElement
        If Not element.TryGetProperty(name, value) Then Return ""
        If value.ValueKind = JsonValueKind.Null Then Return ""
        ' ToString on a string element returns its content without quotes.
        Return value.ToString().Trim()
    End Function

    ''' <summary>
    ''' One physical disk backing a Storage Spaces virtual disk.
    ''' </summary>
    Friend NotInheritable Class MemberDisk
        ''' <summary>The physical disk's number.</summary>
        Friend Property Number As Integer = -1
        Friend Property Name As String = ""
        ''' <summary>Media labels joined from MediaType and BusType, such as "SSD SATA".</summary>
        Friend Property MediaText As String = ""
        ''' <summary>Human-readable member capacity, empty when unavailable.</summary>
        Friend Property SizeText As String = ""
        ''' <summary>Display label combining number, name, size and media.</summary>
        Friend ReadOnly Property Caption As String
            Get
                ' For example, Number 3 with an empty Name and SizeText and MediaText "SSD"
                ' gives "Disk 3 — SSD".
                Dim parts As New List(Of String) From {"Disk " & Number.ToString()}
                If Name.Length > 0 Then parts.Add(Name)
                Dim detailParts As New List(Of String)
                If SizeText.Length > 0 Then detailParts.Add(SizeText)
                If MediaText.Length > 0 Then detailParts.Add(MediaText)
                If detailParts.Count > 0 Then parts.Add(String.Join(" ", detailParts))
                Return String.Join(" — ", parts)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Resolves the member (physical) disks behind a Storage Spaces virtual
    ''' disk identified by its disk number.
    ''' </summary>
    ''' <param name="diskNumber">The Storage Spaces virtual disk's disk number.</param>
    ''' <returns>The member physical disks sorted ascending by number; empty
    ''' when the number matches no Storage Spaces virtual disk on this machine
    ''' or when no query path yields a populated members array. Each member
    ''' carries its friendly name, formatted size, and a combined media label
    ''' such as "HDD SATA".</returns>
    Friend Async Function MembersAsync(diskNumber As Integer) As Task(Of List(Of MemberDisk))
        Dim members As New List(Of MemberDisk)
        ' Negative numbers return empty without starting PowerShell. Since the number is an
        ' Integer, it adds only digits to the script text.
        If diskNumber < 0 Then Return members
        Dim queries = {CmdletQuery(diskNumber), AssociationQuery(diskNumber)}
        For Each query In queries
            ' Any failure, whether from the process or from parsing, is swallowed and falls
            ' through to the next query.
            Try
                Dim result = Await ProcessRunner.RunPowerShellAsync(query).ConfigureAwait(False)
                Collect(result.StandardOutput.Trim(), members)
                ' The first query that yields at least one member wins. The association query
                ' runs only when the cmdlet query yields nothing or throws.
                If members.Count > 0 Then Return members
            Catch ex As Exception
            End Try
        Next
        Return members
    End Function

    ''' <summary>
    ''' Returns the cached member list for a Storage Spaces virtual disk
    ''' number, falling back to a fresh query and caching the result when
    ''' the cache misses. The cache never expires on its own.
    ''' </summary>
    Friend Async Function CachedMembersAsync(diskNumber As Integer) As Task(Of List(Of MemberDisk))
        ' The lock is released before the query runs, because VB cannot await inside SyncLock.
        ' Two callers missing together may both run the queries, and the last write wins.
        ' Empty results are cached too, so a number that resolved to nothing stays empty for
        ' the process lifetime.
        SyncLock MemberCache
            Dim cached As List(Of MemberDisk)
            ' The cached list instance itself is returned, so a caller that modifies it
            ' changes what later callers receive.
            If MemberCache.TryGetValue(diskNumber, cached) Then Return cached
        End SyncLock
        Dim fresh = Await MembersAsync(diskNumber).ConfigureAwait(False)
        SyncLock MemberCache
            MemberCache(diskNumber) = fresh
        End SyncLock
        Return fresh
    End Function

End Module
