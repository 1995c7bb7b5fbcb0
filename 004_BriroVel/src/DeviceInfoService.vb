Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Hardware, operating system, drive, and security details of this
''' computer, read from the registry, Win32, CIM queries, and
''' PowerShell, and formatted for the views and the hardware report.
''' </summary>
Friend Module DeviceInfoService

    Private Const CurrentVersionKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
    Private _isServerOs As Boolean?

    Private Const ConsumerEsuKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Windows\ConsumerESU"
    Private Const CommercialEsuKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\SoftwareProtectionPlatform\ESU"
    Private Const BiosKey As String = "HARDWARE\DESCRIPTION\System\BIOS"
    Private Const ProcessorKey As String = "HARDWARE\DESCRIPTION\System\CentralProcessor\0"
    Private Const NetworkCardsKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards"
    Private Const StorageNamespace As String = "root/microsoft/windows/storage"

    Private Const DefinitionStaleDays As Integer = 7

    ' OEM placeholder fragments, matched anywhere in the value.
    Private ReadOnly PlaceholderFragments As String() = {"To be filled by O.E.M.", "To Be Filled By OEM", "Filled by OEM", "Default string", "System Serial Number", "System Product Name", "System manufacturer", "System Version", "System Name", "Chassis Serial Number", "Base Board Serial Number", "Not Specified", "Not Applicable", "Undefined"}

    ' Placeholder values matched only as the whole value, so real values
    ' that merely contain them aren't blanked.
    Private ReadOnly PlaceholderExact As String() = {"SKU", "None", "N/A", "NA", "0", "Serial Number", "Product Name", "OEM", "O.E.M.", "Unknown", "INVALID", "xxxxxxx"}

    ''' <summary>
    ''' Reads a single value under HKEY_LOCAL_MACHINE, returning blank
    ''' when the key or value is absent or the key can't be opened, so
    ''' callers can chain fallbacks without guarding every access.
    ''' </summary>
    Private Function ReadLocalMachineValue(subKey As String, valueName As String) As String
        Try
            Using key = Registry.LocalMachine.OpenSubKey(subKey, False)
                If key IsNot Nothing Then
                    Dim value = key.GetValue(valueName)
                    ' ToString turns DWORD values into decimal text, such as the UBR.
                    If value IsNot Nothing Then Return value.ToString()
                End If
            End Using
        Catch ex As System.Security.SecurityException
        Catch ex As UnauthorizedAccessException
        End Try
        ' Returns blank, never Nothing, so callers can test Length and chain fallbacks.
        Return ""
    End Function

    ''' <summary>
    ''' The running Windows build number (e.g. 19045), from the
    ''' CurrentBuild registry value.
    ''' </summary>
    Friend Function GetOsBuild() As String
        Return ReadLocalMachineValue(CurrentVersionKey, "CurrentBuild")
    End Function

    ''' <summary>
    ''' The Update Build Revision (UBR) reported alongside the running
    ''' build number.
    ''' </summary>
    Friend Function GetOsBuildRevision() As String
        Return ReadLocalMachineValue(CurrentVersionKey, "UBR")
    End Function

    ''' <summary>
    ''' The installation type, such as "Client", "Server",
    ''' "Server Core", "Nano Server", or "Client Embedded".
    ''' </summary>
    Friend Function GetInstallationType() As String
        Return ReadLocalMachineValue(CurrentVersionKey, "InstallationType")
    End Function

    ''' <summary>
    ''' True when the running OS is some flavor of Windows Server; read
    ''' once and cached for the process lifetime. "Server", "Server Core"
    ''' and "Nano Server" count as Server; the check ignores case.
    ''' </summary>
    Friend Function IsServerOs() As Boolean
        ' Concurrent first calls may each read the registry, but they compute the same value.
        ' A blank InstallationType caches False.
        If Not _isServerOs.HasValue Then _isServerOs = GetInstallationType().Contains("Server", StringComparison.OrdinalIgnoreCase)
        Return _isServerOs.Value
    End Function

    ''' <summary>
    ''' The OS display version, such as 22H2, falling back to the older
    ''' ReleaseId value.
    ''' </summary>
    Friend Function GetDisplayVersion() As String
        Dim version = ReadLocalMachineValue(CurrentVersionKey, "DisplayVersion")
        ' Returns blank when both DisplayVersion and ReleaseId are absent.
        Return If(version.Length > 0, version, ReadLocalMachineValue(CurrentVersionKey, "ReleaseId"))
    End Function

    ''' <summary>
    ''' The running Windows product name from the registry. Windows 11
    ''' still reports "Windows 10" there, so builds from 22000 on are
    ''' relabeled.
    ''' </summary>
    Friend Function GetOsName() As String

        Dim osBuild As Integer : Integer.TryParse(GetOsBuild(), osBuild)
        Dim osName = ReadLocalMachineValue(CurrentVersionKey, "ProductName")

        ' Build 22631 with "Windows 10 Pro" gives "Windows 11 Pro". An unreadable build parses
        ' as 0, and the name stays as stored.
        If osBuild >= 22000 AndAlso osName.Contains("Windows 10", StringComparison.OrdinalIgnoreCase) Then osName = osName.Replace("Windows 10", "Windows 11")

        Return osName

    End Function

    ''' <summary>
    ''' OperatingSystem edition based on registry values.
    ''' </summary>
    Friend Function GetOsEdition() As String
        Return ReadLocalMachineValue(CurrentVersionKey, "EditionID")
    End Function

    ''' <summary>
    ''' Per-user consumer ESU eligibility value in the current user registry
    ''' hive, HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows NT\
    ''' CurrentVersion\Windows\ConsumerESU.
    ''' </summary>
    Friend Function GetConsumerEsuEligibility() As String
        Return ReadEsuValue(Registry.CurrentUser)
    End Function

    ''' <summary>
    ''' True when any ESU enrollment is active: commercial (SPP) or
    ''' consumer on this hive or any loaded user profile. Wraps every
    ''' hive read in a try/catch so a single unreadable profile key
    ''' (permissions) can't hide another user's enrollment.
    ''' </summary>
    Friend Function IsEsuEnrolled() As Boolean

        ' Checked from narrowest lookup to widest: machine-wide commercial enrollment, then
        ' this user, then every other loaded profile. The first hit returns True.
        If IsCommercialEsuEnrolled() Then Return True
        If IsEnrolledValue(ReadEsuValue(Registry.CurrentUser)) Then Return True

        Try
            ' Only loaded profiles appear under HKEY_USERS. The outer try covers listing the
            ' hives, and the inner one keeps one unreadable profile from ending the search.
            For Each subKeyName In Registry.Users.GetSubKeyNames()
                ' Skip the {SID}_Classes hives; they never hold ESU state.
                If subKeyName.EndsWith("_Classes", StringComparison.OrdinalIgnoreCase) Then Continue For
                Try
                    Using userKey = Registry.Users.OpenSubKey(subKeyName, False)
                        If userKey Is Nothing Then Continue For
                        If IsEnrolledValue(ReadEsuValue(userKey)) Then Return True
                    End Using
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

        Return False

    End Function

    Private Function IsEnrolledValue(raw As String) As Boolean
        Dim value As Integer
        If Not Integer.TryParse(raw, value) Then Return False
        ' Only the values 3 and 5 count as enrolled. Blank or non-numeric values count as not
        ' enrolled.
        Return value = 3 OrElse value = 5
    End Function

    ''' <summary>
    ''' True when commercial (Windows 365) ESU enrollment is active.
    ''' </summary>
    Friend Function IsCommercialEsuEnrolled() As Boolean
        Try
            Using key = Registry.LocalMachine.OpenSubKey(CommercialEsuKey, False)
                If key Is Nothing Then Return False
                Dim value = key.GetValue("Win10CommercialW365ESUEligible")
                If value Is Nothing Then Return False
                Dim eligibility As Integer
                If Not Integer.TryParse(value.ToString(), eligibility) Then Return False
                ' Only an eligibility value of 1 counts. A missing key or value, a non-numeric
                ' value, or any exception gives False.
                Return eligibility = 1
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function ReadEsuValue(hive As RegistryKey) As String
        Try
            Using key = hive.OpenSubKey(ConsumerEsuKey, False)
                If key Is Nothing Then Return ""
                Dim value = key.GetValue("ESUEligibility")
                If value IsNot Nothing Then Return value.ToString()
            End Using
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Machine manufacturer, with OEM placeholder text stripped.
    ''' </summary>
    Friend Function GetSystemManufacturer() As String
        Return StripPlaceholder(ReadLocalMachineValue(BiosKey, "SystemManufacturer"))
    End Function

    ''' <summary>
    ''' Refreshes the capacity and free-space text of the listed fixed
    ''' drives in place from the current drive readings, leaving the
    ''' slow details (health, media type, encryption) alone. Returns
    ''' true when any of that text changed.
    ''' </summary>
    Friend Function RefreshVolumeSpace(drives As List(Of DriveDetail)) As Boolean
        If drives Is Nothing OrElse drives.Count = 0 Then Return False
        ' Changes the DriveDetail objects in place, so every holder of the same list sees the
        ' new text. Drives not already listed are not added, and listed drives that vanished
        ' keep their old text.
        Dim changed = False
        Try
            For Each drive As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
                If drive.DriveType <> System.IO.DriveType.Fixed OrElse Not drive.IsReady Then Continue For
                ' "C:\" becomes "C", the same form DescribeVolumes stores in Letter.
                Dim letter = drive.Name.TrimEnd("\"c).TrimEnd(":"c).ToUpperInvariant()
                For Each detail As DriveDetail In drives
                    If Not detail.Letter.Equals(letter, StringComparison.OrdinalIgnoreCase) Then Continue For
                    Dim capacity = FormatCapacity(drive.TotalSize)
                    Dim free = FormatFreeSpace(drive.AvailableFreeSpace)
                    If detail.CapacityText <> capacity OrElse detail.FreeText <> free Then
                        detail.CapacityText = capacity
                        detail.FreeText = free
                        changed = True
                    End If
                    ' A letter matches at most one detail, so the search stops at the first.
                    Exit For
                Next
            Next
        Catch ex As Exception
        End Try
        Return changed
    End Function

    ''' <summary>
    ''' Health, media, capacity, free space, and encryption of one fixed
    ''' volume. Storage Spaces pools get their health from a SMART check
    ''' of each pool member.
    ''' </summary>
    Friend NotInheritable Class DriveDetail
        Friend Property Letter As String = ""
        ''' <summary>
        ''' -1 when no partition maps the letter to a disk.
        ''' </summary>
        Friend Property DiskNumber As Integer = -1
        Friend Property MediaText As String = ""
        Friend Property CapacityText As String = ""
        Friend Property FreeText As String = ""
        Friend Property Health As DriveHealth = DriveHealth.Unknown
        Friend Property IsPool As Boolean
        Friend Property Encryption As BitLockerService.BitLockerState = BitLockerService.BitLockerState.Unknown

        Friend ReadOnly Property Text As String
            Get
                ' Reads like "C:\ SSD | NVMe | Capacity: 477 GB | Free Space: 120.35 GB".
                ' Without media text, that segment and its separator are dropped.
                Return $"{Letter}:\ {If(MediaText.Length > 0, MediaText & " | ", "")}Capacity: {CapacityText} | Free Space: {FreeText}"
            End Get
        End Property

        Friend ReadOnly Property Encrypted As Boolean
            Get
                ' Suspended protection still counts as encrypted, since the data stays
                ' encrypted on disk.
                Return Encryption = BitLockerService.BitLockerState.FullyEncrypted OrElse Encryption = BitLockerService.BitLockerState.Suspended
            End Get
        End Property
    End Class

    ''' <summary>
    ''' System information that changes while running - the fixed drives,
    ''' attached monitors, and the problem and bootup counts - gathered
    ''' together as one bundle.
    ''' </summary>
    Friend NotInheritable Class VolatileInfo
        Friend Property Drives As New List(Of DriveDetail)
        Friend Property Monitors As New List(Of String)
        ''' <summary>
        ''' -1 means not read, and the hardware report omits negative counts.
        ''' </summary>
        Friend Property ProblemCount As Integer = -1
        Friend Property BootCount As Integer = -1
    End Class

    ''' <summary>
    ''' Every device detail the views and the hardware report show:
    ''' identity, hardware, BIOS, drives, monitors, operating system,
    ''' and the problem and bootup counts. Gathered and formatted in one
    ''' place so the view and the report agree.
    ''' </summary>
    Friend NotInheritable Class DeviceSnapshot
        Friend Property ComputerName As String = ""
        Friend Property Model As String = ""
        Friend Property ProductName As String = ""
        Friend Property Manufacturer As String = ""
        Friend Property SystemSku As String = ""
        Friend Property SkuCaption As String = "System SKU"
        Friend Property SerialNumber As String = ""
        Friend Property Processor As String = ""
        Friend Property MemoryGb As String = ""
        Friend Property Motherboard As String = ""
        Friend Property Graphics As String = ""
        Friend Property GraphicsAdapters As New List(Of String)
        Friend Property NetworkAdapters As New List(Of String)
        Friend Property OpticalDrives As New List(Of String)
        Friend Property Monitors As New List(Of String)
        Friend Property BiosVersion As String = ""
        Friend Property BiosVendor As String = ""
        Friend Property BiosDate As String = ""
        Friend Property BiosMode As String = ""
        Friend Property Drives As New List(Of DriveDetail)
        Friend Property SystemType As String = ""
        Friend Property ProblemCount As Integer = -1
        Friend Property BootCount As Integer = -1
        Friend Property OsName As String = ""
        Friend Property OsEdition As String = ""
        Friend Property OsDisplayVersion As String = ""
        Friend Property OsBuild As String = ""
        Friend Property OsInstallationType As String = ""
        Friend Property Is64BitOs As Boolean
    End Class

    ''' <summary>
    ''' Gathers every device detail fresh. The CIM queries are started
    ''' together and then awaited one after another.
    ''' </summary>
    Friend Async Function GetSnapshotAsync() As Task(Of DeviceSnapshot)

        Dim snapshot As New DeviceSnapshot With {
            .ComputerName = Environment.MachineName,
            .Is64BitOs = Environment.Is64BitOperatingSystem,
            .OsBuild = GetOsBuild(),
            .OsName = GetOsName(),
            .OsEdition = GetOsEdition(),
            .OsDisplayVersion = GetDisplayVersion(),
            .OsInstallationType = GetInstallationType(),
            .SystemType = DescribeSystemType()
        }

        ' Hardware identity, straight from the registry and Win32 calls.
        snapshot.Manufacturer = StripPlaceholder(ReadLocalMachineValue(BiosKey, "SystemManufacturer"))
        snapshot.ProductName = StripPlaceholder(ReadLocalMachineValue(BiosKey, "SystemProductName"))
        ' Model is a human description, not necessarily the raw product code.
        ' Prefer the BIOS system family, falling back to manufacturer and product.
        snapshot.Model = DescribeModel(ReadLocalMachineValue(BiosKey, "SystemFamily").Trim(), snapshot.Manufacturer, ReadLocalMachineValue(BiosKey, "SystemProductName").Trim())
        snapshot.SystemSku = DescribeSku(ReadLocalMachineValue(BiosKey, "SystemSKU").Trim())
        snapshot.BiosVersion = ReadLocalMachineValue(BiosKey, "BIOSVersion").Trim()
        snapshot.BiosVendor = ReadLocalMachineValue(BiosKey, "BIOSVendor").Trim()
        snapshot.BiosDate = ReadLocalMachineValue(BiosKey, "BIOSReleaseDate").Trim()
        snapshot.BiosMode = DescribeFirmwareMode()
        snapshot.Processor = ReadLocalMachineValue(ProcessorKey, "ProcessorNameString").Trim()
        ' Joined before stripping, so a placeholder in either part blanks the whole line, and
        ' two blanks trim to blank.
        snapshot.Motherboard = StripPlaceholder(ReadLocalMachineValue(BiosKey, "BaseBoardManufacturer").Trim() & " " & ReadLocalMachineValue(BiosKey, "BaseBoardProduct").Trim())
        snapshot.NetworkAdapters.AddRange(ReadNetworkCards())

        Dim memoryTask = CimQuery.GetInstancesAsync("Win32_PhysicalMemory", "Capacity", "Speed", "ConfiguredClockSpeed", "SMBIOSMemoryType")
        Dim memoryArrayTask = CimQuery.GetInstancesAsync("Win32_PhysicalMemoryArray", "MemoryDevices")
        Dim opticalTask = CimQuery.GetInstancesAsync("Win32_CDROMDrive", "Name")
        Dim graphicsTask = CimQuery.GetInstancesAsync("Win32_VideoController", "Name")
        Dim monitorNamesTask = CimQuery.GetInstancesAsync("Win32_DesktopMonitor", "Name")
        Dim biosSerialTask = CimQuery.GetFirstInstanceAsync("Win32_BIOS", "SerialNumber")
        Dim volatileTask = GetVolatileAsync()

        ' The serial is awaited first because the Dell branch below may copy it into
        ' SystemSku.
        Dim serialDevice = Await biosSerialTask.ConfigureAwait(False)
        If serialDevice IsNot Nothing Then snapshot.SerialNumber = StripPlaceholder(Value(serialDevice, "SerialNumber"))
        ' Manufacturer already has placeholders stripped, so a placeholder manufacturer
        ' matches neither branch and keeps the "System SKU" caption.
        If snapshot.Manufacturer.StartsWith("Dell", StringComparison.OrdinalIgnoreCase) Then
            ' Dell exposes the physical Service Tag via BIOS SerialNumber.
            snapshot.SkuCaption = "Service Tag"
            ' The SKU value is usually generic for consumer Dell systems, so prefer serial when available.
            If snapshot.SerialNumber.Length > 0 Then snapshot.SystemSku = snapshot.SerialNumber
        ElseIf snapshot.Manufacturer.StartsWith("HP", StringComparison.OrdinalIgnoreCase) OrElse snapshot.Manufacturer.StartsWith("Hewlett", StringComparison.OrdinalIgnoreCase) Then
            ' HP's SKU slot is usually an OEM part number, so label it as one.
            snapshot.SkuCaption = "Part Number"
        End If

        Dim memoryModules = Await memoryTask.ConfigureAwait(False)
        Dim memoryArrays = Await memoryArrayTask.ConfigureAwait(False)
        snapshot.MemoryGb = DescribeMemory(memoryModules, memoryArrays)

        AddNames(snapshot.OpticalDrives, Await opticalTask.ConfigureAwait(False))

        AddNames(snapshot.GraphicsAdapters, Await graphicsTask.ConfigureAwait(False))
        snapshot.Graphics = String.Join(" / ", snapshot.GraphicsAdapters)

        ' Awaited last, so the drive, monitor and diagnostic work overlaps the identity
        ' queries.
        Dim volatileInfo = Await volatileTask.ConfigureAwait(False)
        snapshot.Monitors.AddRange(volatileInfo.Monitors)
        snapshot.Drives.AddRange(volatileInfo.Drives)
        snapshot.ProblemCount = volatileInfo.ProblemCount
        snapshot.BootCount = volatileInfo.BootCount

        Return snapshot

    End Function

    ''' <summary>
    ''' Appends the "Name" values of a list of CIM instance dictionaries
    ''' to a list of names, skipping blanks and duplicates - the shared
    ''' shape of the optical / graphics-adapter / monitor queries.
    ''' </summary>
    Private Sub AddNames(target As List(Of String), instances As List(Of Dictionary(Of String, String)))
        For Each instance In instances
            Dim name = Value(instance, "Name").Trim()
            If name.Length = 0 Then Continue For
            ' Duplicates are found ignoring case, and the first spelling seen is kept.
            If Not target.Contains(name, StringComparer.OrdinalIgnoreCase) Then target.Add(name)
        Next
    End Sub

    ''' <summary>
    ''' A property value from a CIM instance dictionary, or blank when
    ''' it's missing.
    ''' </summary>
    Private Function Value(map As Dictionary(Of String, String), key As String) As String
        Dim result As String = Nothing
        ' Also covers a null map, so a missing instance can be passed straight in.
        Return If(map IsNot Nothing AndAlso map.TryGetValue(key, result), result, "")
    End Function

    ''' <summary>
    ''' A hardware string with the common OEM placeholder strings turned
    ''' into blank so absence reads as "not present" rather than a fake
    ''' value. Brand names deliberately not included.
    ''' </summary>
    Private Function StripPlaceholder(value As String) As String

        Dim result = value.Trim()
        If result.Length = 0 Then Return ""

        ' Fragments match anywhere, so "Board Default string" is blanked entirely.
        For Each fragment In PlaceholderFragments
            If result.Contains(fragment, StringComparison.OrdinalIgnoreCase) Then Return ""
        Next

        ' Exact values are compared trimmed and ignoring case, so "n/a" is blanked but "NA123"
        ' is kept.
        For Each exact In PlaceholderExact
            If String.Equals(result, exact, StringComparison.OrdinalIgnoreCase) Then Return ""
        Next

        Return result

    End Function

    ''' <summary>
    ''' A readable model line from the BIOS system family and product:
    ''' "family, product" when a family is present, otherwise
    ''' "manufacturer product", with placeholders blanked.
    ''' </summary>
    Private Function DescribeModel(family As String, manufacturer As String, product As String) As String
        ' The combined text is checked as a whole, so a placeholder in either part blanks the
        ' entire model. Family "ThinkPad X1" with product "20XW" gives "ThinkPad X1, 20XW".
        Dim result = If(family.Length = 0, manufacturer & " " & product, family & ", " & product).Trim()
        Return StripPlaceholder(result)
    End Function

    ''' <summary>
    ''' A readable SKU with placeholder text blanked. Dell's service tag
    ''' and HP's part number are labeled by the caller.
    ''' </summary>
    Private Function DescribeSku(sku As String) As String
        Return StripPlaceholder(sku)
    End Function

    ''' <summary>
    ''' The machine's network adapters, named by description (several
    ''' entries can share one, so the list is deduplicated).
    ''' </summary>
    Private Function ReadNetworkCards() As List(Of String)
        Dim descriptions As New List(Of String)
        Try
            Using cardsKey = Registry.LocalMachine.OpenSubKey(NetworkCardsKey, False)
                If cardsKey Is Nothing Then Return descriptions
                ' Subkeys are ordinal "1".."n"; numeric order keeps adapters 2+ in sequence.
                For Each cardKey In cardsKey.GetSubKeyNames().OrderBy(New Func(Of String, Integer)(AddressOf NetworkCardOrder))
                    Using key = cardsKey.OpenSubKey(cardKey, False)
                        If key Is Nothing Then Continue For
                        Dim description = TryCast(key.GetValue("Description"), String)
                        ' Skip entries without a description.
                        If String.IsNullOrWhiteSpace(description) Then Continue For
                        description = description.Trim()
                        ' Of several subkeys sharing a description, only the first in numeric
                        ' order is kept, ignoring case.
                        If Not descriptions.Contains(description, StringComparer.OrdinalIgnoreCase) Then descriptions.Add(description)
                    End Using
                Next
            End Using
        Catch ex As System.Security.SecurityException
        Catch ex As UnauthorizedAccessException
        End Try
        Return descriptions
    End Function

    ''' <summary>
    ''' Sorts the network-card subkeys numerically, so "2" precedes "10".
    ''' </summary>
    Private Function NetworkCardOrder(subKeyName As String) As Integer
        Dim ordinal As Integer
        Return If(Integer.TryParse(subKeyName, ordinal), ordinal, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' System RAM: the physical total from Win32 and the SMBIOS memory
    ''' module data (type, speed, slots used). Only modules reporting a
    ''' capacity count as slots used.
    ''' </summary>
    Private Function DescribeMemory(installedModules As List(Of Dictionary(Of String, String)), memoryArrays As List(Of Dictionary(Of String, String))) As String

        Dim parts As New List(Of String)

        ' Total physical memory from GlobalMemoryStatusEx, in whole gigabytes.
        Dim totalBytes = GetTotalPhysicalMemory()
        ' Whole gibibytes, rounded by the format: 17,094,000,000 bytes is 15.92 GiB and shows
        ' "16 GB". A failed read gives 0, and the part is left out.
        If totalBytes > 0 Then parts.Add((totalBytes / (1024 * 1024 * 1024)).ToString("###,###,##0") & " GB")

        Dim populated = 0, speedMHz = 0, memoryType = ""
        For Each memoryModule In installedModules
            Dim capacity As Long
            ' Only modules reporting a positive capacity count toward slots used.
            If Long.TryParse(Value(memoryModule, "Capacity"), capacity) AndAlso capacity > 0 Then populated += 1
            Dim hz As Integer
            ' Each module gives Speed, or ConfiguredClockSpeed when Speed is missing or 0. The
            ' fastest module sets the figure.
            If Integer.TryParse(Value(memoryModule, "Speed"), hz) AndAlso hz > 0 Then
                speedMHz = Math.Max(speedMHz, hz)
            ElseIf Integer.TryParse(Value(memoryModule, "ConfiguredClockSpeed"), hz) AndAlso hz > 0 Then
                speedMHz = Math.Max(speedMHz, hz)
            End If
            ' The first module with a non-blank type code decides. An unlisted code yields
            ' "Unknown", which also ends the search.
            If memoryType.Length = 0 Then memoryType = DescribeMemoryType(Value(memoryModule, "SMBIOSMemoryType"))
        Next
        If memoryType.Length > 0 Then parts.Add(memoryType)
        If speedMHz > 0 Then parts.Add(speedMHz.ToString() & " MHz")

        Dim totalSlots = 0
        For Each array In memoryArrays
            Dim devices As Integer
            If Integer.TryParse(Value(array, "MemoryDevices"), devices) Then totalSlots += devices
        Next
        If totalSlots > 0 Then
            ' Two modules on a four-slot board give "16 GB | DDR4 | 3200 MHz | Slots used: 2
            ' of 4". Without a slot count only the used count shows, and if every part is
            ' unknown the result is blank.
            parts.Add("Slots used: " & populated.ToString() & " of " & totalSlots.ToString())
        ElseIf populated > 0 Then
            parts.Add("Slots used: " & populated.ToString())
        End If

        Return String.Join(" | ", parts)

    End Function

    ''' <summary>
    ''' Turns an SMBIOS memory-type code into its name. Unknown codes
    ''' read "Unknown"; a blank code is no type at all.
    ''' </summary>
    Private Function DescribeMemoryType(code As String) As String
        Select Case code.Trim()
            Case "3" : Return "Virtual"
            Case "18" : Return "DDR"
            Case "19" : Return "DDR2"
            Case "20" : Return "DDR2FB-DIMM"
            Case "24" : Return "DDR3"
            Case "26" : Return "DDR4"
            Case "27" : Return "LPDDR"
            Case "28" : Return "LPDDR2"
            Case "29" : Return "LPDDR3"
            Case "30" : Return "LPDDR4"
            Case "34" : Return "DDR5"
            Case "35" : Return "LPDDR5"
            ' A blank code returns blank so DescribeMemory keeps looking at later modules.
            Case "" : Return ""
            Case Else : Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' For Storage Spaces pool volumes, takes the worst SMART health of
    ''' the pool's member disks when it is worse than the pool's own.
    ''' </summary>
    Private Async Function ApplyPoolHealthAsync(drives As List(Of DriveDetail)) As Task
        For Each drive In drives
            If Not drive.IsPool Then Continue For
            ' The worst health of the pool's member disks stands for the pool.
            Dim members = Await StorageSpacesService.CachedMembersAsync(drive.DiskNumber).ConfigureAwait(False)
            Dim worst = DriveHealth.Unknown
            For Each member In members
                Dim memberHealth = Await PoolMemberHealthAsync(member.Number).ConfigureAwait(False)
                ' Relies on the enum order. Unknown is lowest, so any real reading replaces
                ' it, and Unhealthy outranks Warning and Healthy.
                If memberHealth > worst Then worst = memberHealth
            Next
            ' This only moves a pool's health toward worse. A pool reporting Warning stays
            ' Warning even when every member reads Healthy, and a pool with no members or no
            ' SMART data keeps its own reading.
            If worst > drive.Health Then drive.Health = worst
        Next
    End Function

    Private ReadOnly PoolReadings As New Dictionary(Of Integer, PoolReading)
    Private ReadOnly PoolReadingLife As TimeSpan = TimeSpan.FromMinutes(10)
    Private NotInheritable Class PoolReading
        Friend Property Taken As Date
        Friend Property Health As DriveHealth
    End Class

    ''' <summary>
    ''' The SMART health of a Storage Spaces pool member disk, the same
    ''' reading the full SMART summary shows.
    ''' </summary>
    Private Async Function PoolMemberHealthAsync(diskNumber As Integer) As Task(Of DriveHealth)
        ' A SMART read takes seconds, so readings are reused for a while.
        SyncLock PoolReadings
            Dim cached As PoolReading = Nothing
            ' The lock covers only the dictionary, never the SMART read, because VB does not
            ' allow Await inside SyncLock. Two callers asking for the same disk at once may
            ' both read it, and the later write replaces the earlier one. UTC keeps the
            ' ten-minute age check unaffected by local clock changes.
            If PoolReadings.TryGetValue(diskNumber, cached) AndAlso Date.UtcNow - cached.Taken < PoolReadingLife Then Return cached.Health
        End SyncLock

        ' No data gives Unknown, Good gives Healthy, Fair gives Warning, and every other
        ' overall status counts as Unhealthy.
        Dim report = Await SmartService.ReadAsync(diskNumber).ConfigureAwait(False)
        Dim health = DriveHealth.Unknown
        If report.HasData Then
            Select Case report.Overall
                Case SmartService.SmartStatus.Good : health = DriveHealth.Healthy
                Case SmartService.SmartStatus.Fair : health = DriveHealth.Warning
                Case Else : health = DriveHealth.Unhealthy
            End Select
        End If

        SyncLock PoolReadings
            PoolReadings(diskNumber) = New PoolReading With {.Taken = Date.UtcNow, .Health = health}
        End SyncLock
        Return health
    End Function

    ''' <summary>
    ''' BitLocker state of every fixed volume by letter, from
    ''' Get-BitLockerVolume, falling back to the shell's BitLocker
    ''' protection property.
    ''' </summary>
    Private Async Function GetVolumeEncryptionAsync() As Task(Of Dictionary(Of String, BitLockerService.BitLockerState))
        Dim states As New Dictionary(Of String, BitLockerService.BitLockerState)(StringComparer.OrdinalIgnoreCase)
        ' For each fixed drive this emits "VolumeStatus|ProtectionStatus" when
        ' Get-BitLockerVolume answers, otherwise "SHELL|" plus the shell's BitLocker
        ' protection value, otherwise an empty state. ParseEncryptionState depends on exactly
        ' this shape.
        Dim script = "$ErrorActionPreference='SilentlyContinue'; " &
            "$out=@(); " &
            "foreach($d in [System.IO.DriveInfo]::GetDrives()) { " &
            "if ($d.DriveType -ne 'Fixed') { continue }; " &
            "$l = $d.Name.Substring(0,1); $s = ''; " &
            "$v = Get-BitLockerVolume -MountPoint ($l + ':'); " &
            "if ($v) { $s = [string]$v.VolumeStatus + '|' + [string]$v.ProtectionStatus } " &
            "else { $p = (New-Object -ComObject Shell.Application).NameSpace($l + ':\').Self.ExtendedProperty('System.Volume.BitLockerProtection'); " &
            "if ($null -ne $p) { $s = 'SHELL|' + [string]$p } }; " &
            "$out += [pscustomobject]@{ Letter=$l; State=$s } }; " &
            "$out | ConvertTo-Json -Compress"

        Try
            Dim result = Await ProcessRunner.RunPowerShellAsync(script).ConfigureAwait(False)
            Dim json = result.StandardOutput.Trim()
            ' Blank output gives an empty map, so every drive keeps Unknown encryption.
            If json.Length = 0 Then Return states
            Using doc = System.Text.Json.JsonDocument.Parse(json)
                Dim entries As New List(Of System.Text.Json.JsonElement)
                Select Case doc.RootElement.ValueKind
                    ' ConvertTo-Json writes a lone object rather than a one-element array when
                    ' only one fixed drive exists, so both shapes are accepted. Any other root
                    ' kind yields no entries.
                    Case System.Text.Json.JsonValueKind.Array : entries.AddRange(doc.RootElement.EnumerateArray())
                    Case System.Text.Json.JsonValueKind.Object : entries.Add(doc.RootElement)
                End Select
                For Each item In entries
                    Dim letter = JsonPropertyText(item, "Letter").Trim().ToUpperInvariant()
                    If letter.Length = 0 Then Continue For
                    ' A later entry for the same letter replaces the earlier one, and letters
                    ' match ignoring case.
                    states(letter) = ParseEncryptionState(JsonPropertyText(item, "State"))
                Next
            End Using
        Catch ex As Exception

        End Try
        Return states
    End Function

    ' Builds the per-volume list: letter, capacity, and free space from
    ' DriveInfo; media, bus, and health from the storage CIM classes;
    ' encryption from the BitLocker states by letter.
    Private Function DescribeVolumes(partitions As List(Of Dictionary(Of String, String)), physicalDisks As List(Of Dictionary(Of String, String)), disks As List(Of Dictionary(Of String, String)), encryption As Dictionary(Of String, BitLockerService.BitLockerState)) As List(Of DriveDetail)
        Dim details As New List(Of DriveDetail)
        Try
            For Each drive As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
                If drive.DriveType <> System.IO.DriveType.Fixed OrElse Not drive.IsReady Then Continue For
                Dim letter = drive.Name.TrimEnd("\"c).TrimEnd(":"c).ToUpperInvariant()
                If letter.Length = 0 Then Continue For
                ' DiskNumber is -1 when no partition carries this letter. FindDisk then finds
                ' nothing, health stays Unknown and media text stays blank.
                Dim number = DiskNumberOf(letter, partitions)
                Dim disk = FindPhysicalDisk(letter, partitions, physicalDisks)
                Dim pool As Dictionary(Of String, String) = Nothing
                ' MSFT_Disk is consulted only when no physical disk's DeviceId matched the
                ' disk number, as with a Storage Spaces pool.
                If disk Is Nothing Then pool = FindDisk(number, disks)
                Dim detail As New DriveDetail With {.Letter = letter, .DiskNumber = number, .Health = If(disk IsNot Nothing, DescribeHealth(disk), DescribeHealth(pool)),
                    .CapacityText = FormatCapacity(drive.TotalSize), .FreeText = FormatFreeSpace(drive.AvailableFreeSpace)}
                Dim state As BitLockerService.BitLockerState
                ' Letters missing from the BitLocker results keep Unknown.
                If encryption.TryGetValue(letter, state) Then detail.Encryption = state
                If disk IsNot Nothing Then
                    ' Media and bus type, whichever are known.
                    detail.MediaText = String.Join(" | ", (New String() {DescribeMediaType(Value(disk, "MediaType")), DescribeBusType(Value(disk, "BusType"))}).Where(Function(part) part.Length > 0))
                ElseIf pool IsNot Nothing Then
                    ' Storage Spaces pool: no single physical disk backs it, so
                    ' its health is refined later from the members' SMART readings.
                    detail.MediaText = DescribeBusType(Value(pool, "BusType"))
                    detail.IsPool = True
                End If
                details.Add(detail)
            Next
        Catch ex As Exception
        End Try
        Return details
    End Function

    ''' <summary>
    ''' The backing disk number for a drive letter, read from its
    ''' partition, or -1 when the letter has none.
    ''' </summary>
    Private Function DiskNumberOf(letter As String, partitions As List(Of Dictionary(Of String, String))) As Integer
        For Each partition As Dictionary(Of String, String) In partitions
            If NormalizeDriveLetter(Value(partition, "DriveLetter")).Equals(letter, StringComparison.OrdinalIgnoreCase) Then
                Dim number As Integer
                ' The first partition carrying this letter decides. A non-numeric DiskNumber
                ' gives -1 instead of moving on.
                Return If(Integer.TryParse(Value(partition, "DiskNumber").Trim(), number), number, -1)
            End If
        Next
        Return -1
    End Function

    Private Function FindDisk(number As Integer, disks As List(Of Dictionary(Of String, String))) As Dictionary(Of String, String)
        If number < 0 OrElse disks Is Nothing Then Return Nothing
        For Each candidate In disks
            Dim matchedNumber As Integer
            If Integer.TryParse(Value(candidate, "Number").Trim(), matchedNumber) AndAlso matchedNumber = number Then Return candidate
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The physical disk holding a drive letter. The partition maps the
    ''' letter to its disk number, and the physical disk with that
    ''' device id reports media type, bus type, and health.
    ''' </summary>
    Private Function FindPhysicalDisk(letter As String, partitions As List(Of Dictionary(Of String, String)), physicalDisks As List(Of Dictionary(Of String, String))) As Dictionary(Of String, String)
        Dim number = ""
        For Each partition As Dictionary(Of String, String) In partitions
            If NormalizeDriveLetter(Value(partition, "DriveLetter")).Equals(letter, StringComparison.OrdinalIgnoreCase) Then
                number = Value(partition, "DiskNumber").Trim()
                Exit For
            End If
        Next
        If number.Length = 0 Then Return Nothing
        For Each disk In physicalDisks
            ' Compared as trimmed text, ignoring case.
            If Value(disk, "DeviceId").Trim().Equals(number, StringComparison.OrdinalIgnoreCase) Then Return disk
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Drive health as shown to the user, from best known to worst.
    ''' </summary>
    Friend Enum DriveHealth
        ''' <summary>
        ''' Members run from best known to worst, and other code compares them with &gt;, so the
        ''' worst pool-member reading wins. Reordering them changes which health a pool shows.
        ''' </summary>
        Unknown
        Healthy
        Warning
        Unhealthy
    End Enum

    ''' <summary>
    ''' Translates a storage HealthStatus reading, by number or name.
    ''' </summary>
    Private Function ParseHealth(healthStatus As String) As DriveHealth
        Select Case healthStatus.Trim()
            Case "0", "Healthy" : Return DriveHealth.Healthy
            Case "1", "Warning" : Return DriveHealth.Warning
            Case "2", "Unhealthy" : Return DriveHealth.Unhealthy
            Case Else : Return DriveHealth.Unknown
        End Select
    End Function

    ''' <summary>
    ''' Disk health from its HealthStatus, falling back to its
    ''' OperationalStatus when the health reading is missing.
    ''' </summary>
    Private Function DescribeHealth(disk As Dictionary(Of String, String)) As DriveHealth
        ' HealthStatus wins when it is 0–2 or the matching name. Only otherwise does
        ' OperationalStatus decide.
        If disk Is Nothing Then Return DriveHealth.Unknown
        Dim deviceHealth = Value(disk, "HealthStatus").Trim()
        Select Case deviceHealth
            Case "0", "Healthy" : Return DriveHealth.Healthy
            Case "1", "Warning" : Return DriveHealth.Warning
            Case "2", "Unhealthy" : Return DriveHealth.Unhealthy
        End Select
        Dim operational = Value(disk, "OperationalStatus").Trim()
        ' A blank OperationalStatus leaves health Unknown. Any non-blank value other than 2 or
        ' OK counts as Warning.
        If operational.Length = 0 Then Return DriveHealth.Unknown
        ' OperationalStatus 2 or OK means the disk reports itself working.
        Return If(operational = "2" OrElse operational.Equals("OK", StringComparison.OrdinalIgnoreCase), DriveHealth.Healthy, DriveHealth.Warning)
    End Function

    ''' <summary>
    ''' Converts a "VolumeStatus|ProtectionStatus" or "SHELL|value" pair
    ''' from the encryption script into a BitLocker state.
    ''' </summary>
    Private Function ParseEncryptionState(raw As String) As BitLockerService.BitLockerState
        ' An empty state means neither source answered for that drive; it is reported as
        ' NotSupported, not Unknown. A "SHELL|…" pair passes only the text after the bar, and
        ' any other pair goes to ParseState split at the bar.
        If String.IsNullOrWhiteSpace(raw) Then Return BitLockerService.BitLockerState.NotSupported
        Dim parts = raw.Split("|"c)
        If String.Equals(parts(0), "SHELL", StringComparison.OrdinalIgnoreCase) Then Return BitLockerService.ParseShellState(If(parts.Length > 1, parts(1).Trim(), ""))
        Return BitLockerService.ParseState(parts(0), If(parts.Length > 1, parts(1), ""))
    End Function

    ''' <summary>
    ''' A partition's drive letter as an upper-case letter; it may arrive
    ''' as a character code (Get-Partition's DriveLetter is a [char]).
    ''' </summary>
    Private Function NormalizeDriveLetter(raw As String) As String
        Dim letter = raw.Trim()
        If letter.Length = 0 Then Return ""
        Dim code As Integer
        If Integer.TryParse(letter, code) Then
            ' "67" becomes "C" and "99" also becomes "C". A numeric value outside the letter
            ' ranges, such as "0", becomes blank so it never matches a drive.
            If code >= AscW("A"c) AndAlso code <= AscW("Z"c) Then Return ChrW(code).ToString()
            If code >= AscW("a"c) AndAlso code <= AscW("z"c) Then Return Char.ToUpperInvariant(ChrW(code)).ToString()
            Return ""
        End If
        Return letter.ToUpperInvariant()
    End Function

    ''' <summary>
    ''' Storage media type (HDD, SSD, SCM) by number or name.
    ''' </summary>
    Friend Function DescribeMediaType(mediaType As String) As String
        Select Case mediaType.Trim()
            Case "3", "HDD" : Return "HDD"
            Case "4", "SSD" : Return "SSD"
            Case "5", "SCM" : Return "SCM"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' The bus a disk is attached by, by number or name.
    ''' </summary>
    Friend Function DescribeBusType(busType As String) As String
        Select Case busType.Trim()
            Case "17", "NVMe" : Return "NVMe"
            Case "11", "SATA" : Return "SATA"
            Case "10", "SAS" : Return "SAS"
            Case "9", "iSCSI" : Return "iSCSI"
            Case "8", "RAID" : Return "RAID"
            Case "7", "USB" : Return "USB"
            Case "3", "ATA" : Return "ATA"
            Case "2", "ATAPI" : Return "ATAPI"
            Case "1", "SCSI" : Return "SCSI"
            Case "12", "SD" : Return "SD"
            Case "13", "MMC" : Return "MMC"
            Case "16", "Spaces" : Return "Storage Spaces"
            Case Else : Return ""
        End Select
    End Function

    Private Function FormatCapacity(bytes As Long) As String
        Dim terabytes = bytes / (1024.0 * 1024 * 1024 * 1024)
        ' Rounds before picking the unit, so values just under a whole unit move up. 1,900 GiB
        ' is 1.86 TiB and shows "2 TB"; 400 GiB rounds to 0 TiB and shows "400 GB". Units are
        ' binary.
        If Math.Round(terabytes, 0) >= 1 Then Return terabytes.ToString("###,###,##0") & " TB"
        Dim gigabytes = bytes / (1024.0 * 1024 * 1024)
        If Math.Round(gigabytes, 0) >= 1 Then Return gigabytes.ToString("###,###,##0") & " GB"
        Return (bytes / (1024.0 * 1024)).ToString("###,###,##0") & " MB"
    End Function

    Private Function FormatFreeSpace(bytes As Long) As String
        Dim terabytes = bytes / (1024.0 * 1024 * 1024 * 1024)
        ' No rounding before picking the unit, so anything under 1 TiB shows in GB with two
        ' decimals. 0.5 GiB shows "512 MB"; 1.5 TiB shows "1.5 TB".
        If terabytes >= 1 Then Return terabytes.ToString("0.##") & " TB"
        Dim gigabytes = bytes / (1024.0 * 1024 * 1024)
        If gigabytes >= 1 Then Return gigabytes.ToString("0.00") & " GB"
        Return (bytes / (1024.0 * 1024)).ToString("###,###,##0") & " MB"
    End Function

    Private Structure MemoryStatusEx
        Public Length As UInteger
        Public MemoryLoad As UInteger
        Public TotalPhys As ULong
        Public AvailPhys As ULong
        Public TotalPageFile As ULong
        Public AvailPageFile As ULong
        Public TotalVirtual As ULong
        Public AvailVirtual As ULong
        Public AvailExtendedVirtual As ULong
    End Structure

    <DllImport("kernel32.dll", EntryPoint:="GetFirmwareEnvironmentVariableW", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Function GetFirmwareEnvironmentVariableW(name As String, guid As String, buffer As IntPtr, size As Integer) As Integer : End Function

    <DllImport("kernel32.dll", EntryPoint:="GlobalMemoryStatusEx", SetLastError:=True)>
    Private Function GlobalMemoryStatusEx(ByRef buffer As MemoryStatusEx) As Boolean : End Function

    ''' <summary>
    ''' Native firmware mode by checking the UEFI environment-variable API.
    ''' </summary>
    Private Function DescribeFirmwareMode() As String
        Try
            GetFirmwareEnvironmentVariableW("", "{00000000-0000-0000-0000-000000000000}", IntPtr.Zero, 0)
            ' The call is made only for its error code. Last error 1 is taken as legacy BIOS
            ' and any other result as UEFI. GetLastWin32Error is valid here because the import
            ' sets SetLastError, and an exception leaves the mode blank.
            Return If(Marshal.GetLastWin32Error() = 1, "Legacy", "UEFI")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' System type: operating system bitness and processor architecture.
    ''' </summary>
    Private Function DescribeSystemType() As String
        Dim bitness = If(Environment.Is64BitOperatingSystem, "64-bit operating system", "32-bit operating system")
        Dim architecture As String
        Select Case RuntimeInformation.OSArchitecture
            Case Runtime.InteropServices.Architecture.Arm64 : architecture = "ARM64-based processor"
            Case Runtime.InteropServices.Architecture.Arm : architecture = "ARM-based processor"
            Case Runtime.InteropServices.Architecture.X64 : architecture = "x64-based processor"
            ' Case Else covers X86 and any other architecture. PROCESSOR_ARCHITEW6432 exists
            ' only for a 32-bit process on 64-bit Windows, so its presence means an x64
            ' processor.
            Case Else : architecture = If(Environment.GetEnvironmentVariable("PROCESSOR_ARCHITEW6432") IsNot Nothing, "x64-based processor", "x86-based processor")
        End Select
        Return bitness & " | " & architecture
    End Function

    ''' <summary>
    ''' Installed physical memory, in bytes, straight from Windows.
    ''' </summary>
    Private Function GetTotalPhysicalMemory() As Long
        Try
            ' Length must hold the structure size before the call, and the field order and
            ' types must match the native layout, or GlobalMemoryStatusEx fails. A failed call
            ' returns 0, which DescribeMemory leaves out of the RAM line.
            Dim buffer As New MemoryStatusEx With {.Length = CType(Marshal.SizeOf(GetType(MemoryStatusEx)), UInteger)}
            If GlobalMemoryStatusEx(buffer) Then Return CType(buffer.TotalPhys, Long)
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Capacity and free space of the Windows boot drive.
    ''' </summary>
    Friend Function GetBootDriveInfo() As BootDriveInfo
        Dim info As New BootDriveInfo()
        ' On any failure the defaults stay: "Unknown" text and -1 free bytes.
        Try
            Dim drive As New IO.DriveInfo(BootDriveRoot())
            info.CapacityText = FormatDriveSize(drive.TotalSize)
            info.FreeText = FormatDriveSize(drive.AvailableFreeSpace)
            info.FreeBytes = drive.AvailableFreeSpace
        Catch ex As Exception
        End Try
        Return info
    End Function

    ''' <summary>
    ''' Whether Windows Firewall is on: False when any profile has it
    ''' turned off, True when the profiles report it on, and Nothing
    ''' when no profile reports a setting.
    ''' </summary>
    Friend Function GetFirewallEnabled() As Boolean?
        Dim found = False
        ' Any profile set to 0 returns False at once, and any other non-blank value counts as
        ' on. Nothing comes back only when none of the three values can be read.
        For Each profile In {"DomainProfile", "StandardProfile", "PublicProfile"}
            Dim setting = ReadLocalMachineValue("SYSTEM\CurrentControlSet\Services\SharedAccess\Parameters\FirewallPolicy\" & profile, "EnableFirewall")
            If setting.Length > 0 Then
                found = True
                If setting = "0" Then Return False
            End If
        Next
        If found Then Return True
        Return Nothing
    End Function

    ''' <summary>
    ''' Boot drive status for the windows root drive.
    ''' </summary>
    Friend NotInheritable Class BootDriveInfo
        Friend Property CapacityText As String = "Unknown"
        Friend Property FreeText As String = "Unknown"
        Friend Property FreeBytes As Long = -1
    End Class

    Friend NotInheritable Class BootDriveStatus
        Friend Property DriveType As String = "Unknown"
        Friend Property Encryption As BitLockerService.BitLockerState = BitLockerService.BitLockerState.Unknown
        Friend Property Health As DriveHealth = DriveHealth.Unknown
    End Class

    Friend NotInheritable Class AntivirusStatus
        Friend Property Found As Boolean
        Friend Property Name As String = ""
        Friend Property Enabled As Boolean
        Friend Property UpToDate As Boolean
    End Class

    ''' <summary>
    ''' Problem-device and bootup counts.
    ''' </summary>
    Friend NotInheritable Class DeviceDiagnostics
        Friend Property ProblemCount As Integer = -1
        Friend Property BootCount As Integer = -1
    End Class

    ''' <summary>
    ''' The details that change while running - fixed drives with their
    ''' health and encryption, connected monitors, and the problem and
    ''' bootup counts - gathered together as one bundle.
    ''' </summary>
    Friend Async Function GetVolatileAsync() As Task(Of VolatileInfo)

        ' The storage results must all arrive before DescribeVolumes, and pool health is
        ' applied only after the drive list exists.
        Dim info As New VolatileInfo

        ' Start every query first, then collect the results.
        Dim partitionTask = CimQuery.GetInstancesInNamespaceAsync(StorageNamespace, "MSFT_Partition", "DriveLetter", "DiskNumber")
        Dim physicalDiskTask = CimQuery.GetInstancesInNamespaceAsync(StorageNamespace, "MSFT_PhysicalDisk", "DeviceId", "MediaType", "BusType", "HealthStatus", "OperationalStatus")
        Dim diskTask = CimQuery.GetInstancesInNamespaceAsync(StorageNamespace, "MSFT_Disk", "Number", "BusType", "HealthStatus", "OperationalStatus")
        Dim encryptionTask = GetVolumeEncryptionAsync()
        Dim monitorNamesTask = CimQuery.GetInstancesAsync("Win32_DesktopMonitor", "Name")
        Dim diagnosticsTask = GetDiagnosticsAsync()

        Dim partitions = Await partitionTask.ConfigureAwait(False)
        Dim physicalDisks = Await physicalDiskTask.ConfigureAwait(False)
        Dim disks = Await diskTask.ConfigureAwait(False)
        Dim encryption = Await encryptionTask.ConfigureAwait(False)
        info.Drives.AddRange(DescribeVolumes(partitions, physicalDisks, disks, encryption))
        ' Pool volumes take their health from the member disks' SMART readings.
        Await ApplyPoolHealthAsync(info.Drives).ConfigureAwait(False)

        AddNames(info.Monitors, Await monitorNamesTask.ConfigureAwait(False))

        Dim diagnostics = Await diagnosticsTask.ConfigureAwait(False)
        info.ProblemCount = diagnostics.ProblemCount
        info.BootCount = diagnostics.BootCount

        Return info

    End Function

    ''' <summary>
    ''' Drive type, health, and BitLocker state of the Windows boot
    ''' drive; type and health only when asked for.
    ''' </summary>
    Friend Async Function GetBootDriveStatusAsync(Optional includeDriveType As Boolean = True) As Task(Of BootDriveStatus)

        Dim status As New BootDriveStatus
        Dim letter = Char.ToUpperInvariant(BootDriveRoot()(0))
        ' A root that isn't a drive letter returns the all-Unknown defaults. The letter is
        ' spliced into the script text, so this check also keeps the script well formed.
        If letter < "A"c OrElse letter > "Z"c Then Return status

        Dim diskProjection = ""
        ' Each step uses -ErrorAction Stop inside try/catch, so a failure leaves its keys out
        ' of the JSON instead of aborting the rest. Missing keys read as blank and map to
        ' Unknown.
        If includeDriveType Then diskProjection = "try { $d = Get-Partition -DriveLetter " & letter & " -ErrorAction Stop | Get-Disk; $pd = Get-PhysicalDisk -DeviceNumber $d.Number -ErrorAction Stop | Select-Object -First 1; $r.MediaType = [string]$pd.MediaType; $r.BusType = [string]$pd.BusType; $r.Health = [string]$pd.HealthStatus } catch {}; "
        ' The shell property is consulted only when Get-BitLockerVolume gave no VolumeStatus.
        Dim script = "$r = @{}; " & diskProjection & "try { $v = Get-BitLockerVolume -MountPoint '" & letter & ":' -ErrorAction Stop; $r.VolumeStatus = [string]$v.VolumeStatus; $r.ProtectionStatus = [string]$v.ProtectionStatus } catch {}; if (-not $r.ContainsKey('VolumeStatus')) { try { $p = (New-Object -ComObject Shell.Application).NameSpace('" & letter & ":\').Self.ExtendedProperty('System.Volume.BitLockerProtection'); if ($null -ne $p) { $r.Shell = [string]$p } } catch {} }; $r | ConvertTo-Json -Compress"

        Try
            Dim result = Await ProcessRunner.RunPowerShellAsync(script).ConfigureAwait(False)
            Dim json = result.StandardOutput.Trim()
            If json.Length > 0 Then
                Using doc = System.Text.Json.JsonDocument.Parse(json)
                    If includeDriveType Then
                        status.DriveType = DescribeDriveType(JsonPropertyText(doc.RootElement, "MediaType"), JsonPropertyText(doc.RootElement, "BusType"))
                        status.Health = ParseHealth(JsonPropertyText(doc.RootElement, "Health"))
                    End If
                    Dim volumeState = JsonPropertyText(doc.RootElement, "VolumeStatus")
                    ' Mirrors the script: a VolumeStatus means ParseState, otherwise the shell
                    ' value is used, which may itself be blank.
                    If volumeState.Length > 0 Then
                        status.Encryption = BitLockerService.ParseState(volumeState, JsonPropertyText(doc.RootElement, "ProtectionStatus"))
                    Else
                        status.Encryption = BitLockerService.ParseShellState(JsonPropertyText(doc.RootElement, "Shell"))
                    End If
                End Using
            End If
        Catch ex As Exception
        End Try
        Return status
    End Function

    ''' <summary>
    ''' The number of devices reporting a problem and the number of
    ''' system start events (event 6005) in the System log.
    ''' </summary>
    Private Async Function GetDiagnosticsAsync() As Task(Of DeviceDiagnostics)

        Dim diagnostics As New DeviceDiagnostics()

        Dim script = "$ErrorActionPreference='SilentlyContinue'; " &
            "$r=@{}; " &
            "$r.Problems=@(Get-CimInstance Win32_PnPEntity -Filter 'ConfigManagerErrorCode <> 0').Count; " &
            "$r.Boots=@(Get-WinEvent -FilterHashtable @{LogName='System';ID=6005}).Count; " &
            "$r | ConvertTo-Json -Compress"

        Try
            Dim result = Await ProcessRunner.RunPowerShellAsync(script).ConfigureAwait(False)
            Dim json = result.StandardOutput.Trim()
            If json.Length = 0 Then Return diagnostics
            Using doc = System.Text.Json.JsonDocument.Parse(json)
                ' A problem count of 0 is a valid reading and is kept and shown.
                Dim problems As Integer : If Integer.TryParse(JsonPropertyText(doc.RootElement, "Problems"), problems) Then diagnostics.ProblemCount = problems
                ' A zero or missing boot count stays -1, which hides the Bootups line in the
                ' report.
                Dim boots As Integer : If Integer.TryParse(JsonPropertyText(doc.RootElement, "Boots"), boots) AndAlso boots > 0 Then diagnostics.BootCount = boots
            End Using
        Catch ex As Exception
        End Try

        Return diagnostics

    End Function

    Private Function BootDriveRoot() As String
        Dim windows = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        Dim root = If(windows.Length = 0, "", IO.Path.GetPathRoot(windows))
        ' Falls back to "C:\" when the Windows folder has no root, so callers always get a
        ' root they can index.
        Return If(String.IsNullOrEmpty(root), "C:\", root)
    End Function

    ''' <summary>
    ''' Antivirus state: the products registered with Windows Security
    ''' Center (not queried on Server), falling back to Microsoft
    ''' Defender's own status.
    ''' </summary>
    Friend Async Function GetAntivirusStatusAsync() As Task(Of AntivirusStatus)
        If Not IsServerOs() Then
            Dim status = Await GetSecurityCenterAntivirusAsync().ConfigureAwait(False)
            If status.Found Then Return status
        End If
        Return Await GetDefenderStatusAsync().ConfigureAwait(False)
    End Function

    Private Async Function GetSecurityCenterAntivirusAsync() As Task(Of AntivirusStatus)
        Dim status As New AntivirusStatus()

        Try
            Dim result = Await ProcessRunner.RunPowerShellAsync("Get-CimInstance -Namespace root/SecurityCenter2 -ClassName AntiVirusProduct -ErrorAction SilentlyContinue | Select-Object displayName, productState | ConvertTo-Json -Compress").ConfigureAwait(False)
            Dim json = result.StandardOutput.Trim()
            If json.Length = 0 Then Return status
            Using doc = System.Text.Json.JsonDocument.Parse(json)
                Dim products As New List(Of System.Text.Json.JsonElement)
                Select Case doc.RootElement.ValueKind
                    Case System.Text.Json.JsonValueKind.Array : products.AddRange(doc.RootElement.EnumerateArray())
                    Case System.Text.Json.JsonValueKind.Object : products.Add(doc.RootElement)
                End Select
                For Each product In products
                    Dim name = JsonPropertyText(product, "displayName")
                    If name.Length = 0 Then Continue For
                    Dim stateWord As Integer : Integer.TryParse(JsonPropertyText(product, "productState"), stateWord)
                    ' Bit 4096 of productState is read as "enabled", and a set bit 16 as
                    ' "definitions out of date". An unreadable productState parses as 0, so
                    ' the product counts as disabled but up to date.
                    Dim enabled = (stateWord And 4096) <> 0
                    Dim updated = (stateWord And 16) = 0
                    ' Keeps the first named product, then swaps in the first enabled one if
                    ' the kept one is disabled. Once an enabled product is kept, later ones
                    ' never replace it.
                    If Not status.Found OrElse (enabled AndAlso Not status.Enabled) Then
                        status.Found = True
                        status.Name = name
                        status.Enabled = enabled
                        status.UpToDate = updated
                    End If
                Next
            End Using
        Catch ex As Exception
        End Try
        Return status
    End Function

    Private Async Function GetDefenderStatusAsync() As Task(Of AntivirusStatus)
        Dim status As New AntivirusStatus()

        Try
            Dim result = Await ProcessRunner.RunPowerShellAsync("Get-MpComputerStatus -ErrorAction SilentlyContinue | Select-Object AntivirusEnabled, RealTimeProtectionEnabled, AntivirusSignatureAge | ConvertTo-Json -Compress").ConfigureAwait(False)
            Dim json = result.StandardOutput.Trim()
            If json.Length = 0 Then Return status
            Using doc = System.Text.Json.JsonDocument.Parse(json)
                Dim statusObject = doc.RootElement

                ' When the output is wrapped in an array only its first element is used, and
                ' an empty array means no status at all.
                If statusObject.ValueKind = System.Text.Json.JsonValueKind.Array Then
                    ' PowerShell may return the status wrapped in an array.
                    Dim foundStatusObject = False
                    For Each item In statusObject.EnumerateArray()
                        statusObject = item
                        foundStatusObject = True
                        Exit For
                    Next
                    If Not foundStatusObject Then Return status
                End If

                If statusObject.ValueKind <> System.Text.Json.JsonValueKind.Object Then Return status

                Dim antivirusEnabled As Boolean : Boolean.TryParse(JsonPropertyText(statusObject, "AntivirusEnabled"), antivirusEnabled)
                Dim realTimeText = JsonPropertyText(statusObject, "RealTimeProtectionEnabled")
                Dim realTimeProtectionEnabled As Boolean : Boolean.TryParse(realTimeText, realTimeProtectionEnabled)
                Dim signatureAge As Integer
                Dim hasSignatureAge = Integer.TryParse(JsonPropertyText(statusObject, "AntivirusSignatureAge"), signatureAge)

                status.Found = True
                status.Name = "Microsoft Defender Antivirus"
                ' RealTimeProtectionEnabled decides Enabled whenever it was returned.
                ' AntivirusEnabled is used only when it is absent.
                status.Enabled = If(realTimeText.Length > 0, realTimeProtectionEnabled, antivirusEnabled)
                ' A missing signature age counts as up to date. Otherwise age 7 is up to date
                ' and age 8 is not.
                status.UpToDate = Not hasSignatureAge OrElse signatureAge <= DefinitionStaleDays
            End Using
        Catch ex As Exception
        End Try
        Return status
    End Function

    Private Function DescribeDriveType(mediaType As String, busType As String) As String
        ' The NVMe bus wins over media type, so an NVMe disk reads "NVMe SSD" whatever
        ' MediaType says.
        Dim isNvme = busType.Equals("NVMe", StringComparison.OrdinalIgnoreCase) OrElse busType = "17"
        Dim isSsd = mediaType.Equals("SSD", StringComparison.OrdinalIgnoreCase) OrElse mediaType = "4"
        Dim isHdd = mediaType.Equals("HDD", StringComparison.OrdinalIgnoreCase) OrElse mediaType = "3"
        If isNvme Then Return "NVMe SSD"
        If isSsd Then Return "SSD"
        If isHdd Then Return "Hard Drive (HDD)"
        Return "Unknown"
    End Function

    Friend Function FormatDriveSize(bytes As Long) As String
        ' Uses decimal units, unlike FormatCapacity and FormatFreeSpace. 512,110,190,592 bytes
        ' shows "512.1 GB" here but "477 GB" from FormatCapacity. 2,000,000,000,000 bytes
        ' shows "2 TB".
        Dim gigabytes = bytes / 1000000000.0
        If gigabytes >= 1000 Then Return (gigabytes / 1000).ToString("0.##") & " TB"
        Return gigabytes.ToString("0.#") & " GB"
    End Function

    Private Function JsonPropertyText(element As System.Text.Json.JsonElement, name As String) As String
        Dim value As System.Text.Json.JsonElement
        Return If(element.ValueKind = System.Text.Json.JsonValueKind.Object AndAlso element.TryGetProperty(name, value), value.ToString(), "")
    End Function

    ''' <summary>
    ''' A plain-text hardware summary of this computer, one detail per
    ''' line.
    ''' </summary>
    Friend Async Function BuildHardwareListAsync() As Task(Of String)

        Dim snapshot = Await GetSnapshotAsync().ConfigureAwait(False)
        Dim lines As New StringBuilder()

        lines.AppendLine("BriroVel — Hardware Summary")
        lines.AppendLine("Generated: " & Date.Now.ToString())
        lines.AppendLine(New String("-"c, 50))
        lines.AppendLine("Computer Name   : " & snapshot.ComputerName)
        lines.AppendLine("Model           : " & snapshot.Model)
        lines.AppendLine("Manufacturer    : " & snapshot.Manufacturer)
        ' PadRight(16) lines custom captions up with the fixed labels, so "Service Tag" gets
        ' five trailing spaces.
        lines.AppendLine(snapshot.SkuCaption.PadRight(16) & ": " & snapshot.SystemSku)
        lines.AppendLine("Serial Number   : " & snapshot.SerialNumber)
        lines.AppendLine("BIOS Version    : " & snapshot.BiosVersion)
        lines.AppendLine("BIOS Vendor     : " & snapshot.BiosVendor)
        lines.AppendLine("BIOS Date       : " & snapshot.BiosDate)
        lines.AppendLine("BIOS Mode       : " & snapshot.BiosMode)
        lines.AppendLine("CPU             : " & snapshot.Processor)
        lines.AppendLine("Motherboard     : " & snapshot.Motherboard)
        lines.AppendLine("RAM             : " & snapshot.MemoryGb)
        For Each drive As String In snapshot.OpticalDrives
            lines.AppendLine("DVD/CD          : " & drive)
        Next
        For Each detail As DriveDetail In snapshot.Drives
            ' Unknown health is left out rather than printed.
            Dim healthPart = If(detail.Health <> DriveHealth.Unknown, " | Health: " & detail.Health.ToString(), "")
            lines.AppendLine("Hard Drive      : " & detail.Text & healthPart & If(detail.Encrypted, " | Encrypted (BitLocker)", ""))
        Next
        For Each adapter As String In snapshot.GraphicsAdapters
            lines.AppendLine("Video Adapter   : " & adapter)
        Next
        For Each adapter As String In snapshot.NetworkAdapters
            lines.AppendLine("Network Adapter : " & adapter)
        Next
        lines.AppendLine("System Type     : " & snapshot.SystemType)
        For Each monitor As String In snapshot.Monitors
            lines.AppendLine("Monitor         : " & monitor)
        Next
        ' This gives, for example, "Windows 11 Pro 23H2 (Build 22631.3880)".
        lines.AppendLine("Windows         : " & snapshot.OsName & " " & snapshot.OsDisplayVersion & " (Build " & snapshot.OsBuild & "." & GetOsBuildRevision() & ")")
        lines.AppendLine("Edition         : " & snapshot.OsEdition & " | " & snapshot.OsInstallationType)
        ' A count of -1 means it couldn't be read, so the line is left out.
        If snapshot.ProblemCount >= 0 Then lines.AppendLine("Problems        : " & snapshot.ProblemCount.ToString())
        If snapshot.BootCount >= 0 Then lines.AppendLine("Bootups         : " & snapshot.BootCount.ToString())
        Return lines.ToString()

    End Function

    ''' <summary>
    ''' Generates the Windows battery report with powercfg, writing it
    ''' to the given path. True when powercfg succeeded and the file exists.
    ''' </summary>
    Friend Async Function CreateBatteryReportAsync(filePath As String) As Task(Of Boolean)
        Dim powercfg = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "powercfg.exe")
        ' powercfg is called by full path in the System folder, so no PATH lookup picks
        ' another program. It runs on the thread pool so the caller isn't blocked.
        Dim result = Await Task.Run(Function() ProcessRunner.RunHidden(powercfg, "/batteryreport", "/output", filePath)).ConfigureAwait(False)
        ' Both checks are needed: a successful run must also have left the file at the path.
        Return result.Succeeded AndAlso IO.File.Exists(filePath)
    End Function

End Module
