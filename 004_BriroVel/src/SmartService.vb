' Reads a physical disk's self-monitoring health data on Windows and turns it into a verdict a
' beginner can read. Read checks the disk number and administrator rights. It then asks for the
' ATA attribute page through up to three routes in turn: the legacy SMART IOCTLs, ATA
' pass-through, and SCSI pass-through carrying a SAT CDB. It falls back to the NVMe health log
' only when no ATA attributes come back. Each route returns a raw 512-byte page, or Nothing to
' send the caller on to the next route; ParseAttributes and ParseNvmeHealth decode the pages into
' a SmartReport, whose Overall status drives Explain.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles

Module SmartService

    ''' <summary>
    ''' Ordered from best to worst, so a plain greater-than comparison (as in SmartReport.Overall)
    ''' picks the more severe status.
    ''' </summary>
    Friend Enum SmartStatus
        Good
        Fair
        Critical
    End Enum

    ''' <summary>
    ''' One decoded entry from the attribute page: Value and Worst are the drive's scores, Raw the
    ''' 48-bit counter, and Threshold stays -1 when the threshold page had no entry for this Id.
    ''' </summary>
    Friend NotInheritable Class SmartAttribute
        Friend Property Id As Integer
        Friend Property Value As Integer
        Friend Property Worst As Integer
        ''' <summary>
        ''' A value of -1 (or 0) disables both threshold rules in Status, so such an attribute can
        ''' only become Fair through the zero-counter rule.
        ''' </summary>
        Friend Property Threshold As Integer = -1
        Friend Property Raw As Long

        Friend ReadOnly Property Name As String
            Get
                Return AttributeName(Id)
            End Get
        End Property

        ''' <summary>
        ''' Rules are tried in order and the first match wins. Example: Threshold 36 with Value 36
        ''' gives Critical; Value 45 with Threshold 36 gives Fair because 45 &lt;= 51; Id 5 with Raw
        ''' 8 and a high Value gives Fair; Value 100, Threshold 36 and Raw 0 gives Good.
        ''' </summary>
        Friend ReadOnly Property Status As SmartStatus
            Get
                If Threshold > 0 AndAlso Value <= Threshold Then Return SmartStatus.Critical
                If IsZeroCounter(Id) AndAlso Raw > 0 Then Return SmartStatus.Fair
                If Threshold > 0 AndAlso Value <= Threshold + 15 Then Return SmartStatus.Fair
                Return SmartStatus.Good
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Figures copied out of the NVMe health log by ParseNvmeHealth; TemperatureC stays -1 when the
    ''' log's reading is rejected, and AddNvmeChecks then leaves the temperature line out.
    ''' </summary>
    Friend NotInheritable Class NvmeHealth
        Friend Property CriticalWarning As Integer
        Friend Property TemperatureC As Integer = -1
        Friend Property AvailableSpare As Integer
        Friend Property SpareThreshold As Integer
        Friend Property PercentUsed As Integer
        Friend Property PowerOnHours As Long
        Friend Property PowerCycles As Long
        Friend Property UnsafeShutdowns As Long
        Friend Property MediaErrors As Long
        Friend Property DataReadUnits As Long
        Friend Property DataWrittenUnits As Long
    End Class

    ''' <summary>
    ''' Result of Read: either Attributes is filled (ATA path) or Nvme is set, never both through
    ''' Read, and Unavailable carries the message shown when neither is.
    ''' </summary>
    Friend NotInheritable Class SmartReport
        Friend Property DiskNumber As Integer = -1
        Friend Property Attributes As New List(Of SmartAttribute)
        Friend Property Nvme As NvmeHealth
        Friend Property NeedsElevation As Boolean
        Friend Property Unavailable As String = ""

        ''' <summary>
        ''' Explain checks this before reading anything else from the report.
        ''' </summary>
        Friend ReadOnly Property HasData As Boolean
            Get
                Return Attributes.Count > 0 OrElse Nvme IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' Collects the worst ATA attribute status, but NVMe figures decide first when present. A
        ''' nonzero warning byte or any media error returns Critical; 90% life used, or spare at or
        ''' under a positive threshold, returns Fair; otherwise the ATA worst is returned, which is
        ''' Good for an empty list. Example: PercentUsed 92 with no warnings yields Fair.
        ''' </summary>
        Friend ReadOnly Property Overall As SmartStatus
            Get
                Dim worst As SmartStatus = SmartStatus.Good

                For Each attribute As SmartAttribute In Attributes
                    If attribute.Status > worst Then worst = attribute.Status
                Next

                If Nvme IsNot Nothing Then
                    If Nvme.CriticalWarning <> 0 OrElse Nvme.MediaErrors > 0 Then Return SmartStatus.Critical
                    If Nvme.PercentUsed >= 90 OrElse (Nvme.SpareThreshold > 0 AndAlso Nvme.AvailableSpare <= Nvme.SpareThreshold) Then
                        Return SmartStatus.Fair
                    End If
                End If

                Return worst
            End Get
        End Property
    End Class

    ' One plain-language line in an explanation, e.g. "Reallocated sectors - 0"
    ' with the note a beginner can read under it. `Informational` marks values
    ' such as power-on hours that simply describe age rather than wear.
    Friend NotInheritable Class SmartCheck
        Friend Property Caption As String = ""
        Friend Property Value As String = ""
        Friend Property Status As SmartStatus = SmartStatus.Good
        Friend Property Informational As Boolean
    End Class

    ' Turns a raw SMART reading into words a beginner can act on: an overall
    ' verdict, the meaning of each attribute that was present, and notes on
    ' how far to trust the drive's own opinion of itself.
    Friend NotInheritable Class SmartExplanation
        Friend Property Overall As SmartStatus = SmartStatus.Good
        Friend Property Verdict As String = ""
        Friend Property Checks As New List(Of SmartCheck)
        Friend Property Notes As New List(Of String)
    End Class

    ''' <summary>
    ''' Access, sharing, creation and flag values for CreateFileW, as combined in OpenDrive.
    ''' </summary>
    Private Const GENERIC_READ As UInteger = &H80000000UI
    Private Const GENERIC_WRITE As UInteger = &H40000000UI
    Private Const FILE_SHARE_READ As UInteger = 1
    Private Const FILE_SHARE_WRITE As UInteger = 2
    Private Const OPEN_EXISTING As UInteger = 3
    Private Const FILE_FLAG_SEQUENTIAL_SCAN As UInteger = &H8000000UI

    ''' <summary>
    ''' Control codes for DeviceIoControl: the three SMART codes form the legacy path in
    ''' SmartCommand, the two pass-through codes feed AtaPassThroughPage and ScsiPassThroughPage,
    ''' and the property query feeds NvmeHealthLog.
    ''' </summary>
    Private Const SMART_GET_VERSION As UInteger = &H74080UI
    Private Const SMART_SEND_DRIVE_COMMAND As UInteger = &H7C084UI
    Private Const SMART_RCV_DRIVE_DATA As UInteger = &H7C088UI

    Private Const IOCTL_ATA_PASS_THROUGH As UInteger = &H4D02CUI
    Private Const IOCTL_SCSI_PASS_THROUGH As UInteger = &H4D004UI
    Private Const IOCTL_STORAGE_QUERY_PROPERTY As UInteger = &H2D1400UI

    ''' <summary>
    ''' Direction value written into the SCSI pass-through header, and the size of the sense area
    ''' that ScsiPassThroughPage reserves between the header and the data.
    ''' </summary>
    Private Const ScsiDataIn As Byte = 1
    Private Const SenseLength As Integer = 32

    ''' <summary>
    ''' Feature-register values: the two read features select which 512-byte page comes back, and
    ''' the enable feature is sent before each legacy read.
    ''' </summary>
    Private Const FeatureReadAttributes As Byte = &HD0
    Private Const FeatureReadThresholds As Byte = &HD1
    Private Const FeatureEnableSmart As Byte = &HD8

    ''' <summary>
    ''' SetLastError lets OpenDrive report the Win32 error through Marshal.GetLastWin32Error when
    ''' the returned handle is invalid.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="CreateFileW", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Function CreateFileW(
        lpFileName As String,
        dwDesiredAccess As UInteger,
        dwShareMode As UInteger,
        lpSecurityAttributes As IntPtr,
        dwCreationDisposition As UInteger,
        dwFlagsAndAttributes As UInteger,
        hTemplateFile As IntPtr) As SafeFileHandle
    End Function

    ''' <summary>
    ''' The pass-through helpers pass one array as both input and output, and then read the driver's
    ''' answer back out of that same array.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="DeviceIoControl", SetLastError:=True)>
    Private Function DeviceIoControl(
        hDevice As SafeFileHandle,
        dwIoControlCode As UInteger,
        lpInBuffer As Byte(),
        nInBufferSize As Integer,
        lpOutBuffer As Byte(),
        nOutBufferSize As Integer,
        ByRef lpBytesReturned As Integer,
        lpOverlapped As IntPtr) As Boolean
    End Function

    ' Opens \\.\PhysicalDriveN for SMART commands, which need write access on
    ' some drives. Throws if the disk does not exist or cannot be opened.
    Private Function OpenDrive(index As Integer, writable As Boolean) As SafeFileHandle
        ' Write access is added only on request: ReadAtaAttributes asks for it, NvmeHealthLog does
        ' not.
        Dim access As UInteger = GENERIC_READ
        If writable Then access = access Or GENERIC_WRITE

        ' Sharing read and write leaves the drive usable by others while the handle is open;
        ' OPEN_EXISTING makes a nonexistent disk number fail instead of creating anything.
        Dim handle As SafeFileHandle = CreateFileW(
            $"\\.\PhysicalDrive{index}",
            access,
            FILE_SHARE_READ Or FILE_SHARE_WRITE,
            IntPtr.Zero,
            OPEN_EXISTING,
            FILE_FLAG_SEQUENTIAL_SCAN,
            IntPtr.Zero)

        ' A failure becomes an IOException carrying the Win32 error code, which Read's catch turns
        ' into its "could not be opened" message. The caller owns the returned handle and disposes
        ' it through Using.
        If handle Is Nothing OrElse handle.IsInvalid Then
            Throw New IO.IOException(
                $"Cannot open PhysicalDrive{index} " &
                $"(Win32 error {Marshal.GetLastWin32Error()}).")
        End If
        Return handle
    End Function

    ''' <summary>
    ''' Runs the blocking Read on the thread pool so a caller can await it.
    ''' </summary>
    Friend Function ReadAsync(diskNumber As Integer) As Task(Of SmartReport)
        Return Task.Run(Function() Read(diskNumber))
    End Function

    ''' <summary>
    ''' Fills a SmartReport step by step and returns it on every path shown; each early exit sets
    ''' Unavailable to the message the user sees.
    ''' </summary>
    Friend Function Read(diskNumber As Integer) As SmartReport
        Dim report As New SmartReport With {.DiskNumber = diskNumber}

        If diskNumber < 0 Then
            report.Unavailable = "This volume could not be traced back to a physical disk."
            Return report
        End If

        ' Without elevation the drive is not opened at all; NeedsElevation lets the caller tell
        ' this case apart from the other failures.
        If Not Elevation.IsElevated() Then
            report.NeedsElevation = True
            report.Unavailable = "Reading SMART data from a disk needs administrator rights."
            Return report
        End If

        ' ATA attributes are tried first, and only an empty result leads on to the NVMe log, so a
        ' drive that answers both is reported as ATA.
        Try
            report.Attributes.AddRange(ReadAtaAttributes(diskNumber))
            If report.Attributes.Count > 0 Then Return report

            report.Nvme = ReadNvmeHealth(diskNumber)
            If report.Nvme IsNot Nothing Then Return report

            report.Unavailable =
                "This drive doesn't report SMART data. USB enclosures and " &
                "RAID controllers hide it from the operating system — a RAID " &
                "controller's own utility can usually still show it."
        Catch
            ' Any exception from the ATA path lands here, such as OpenDrive's IOException.
            ' NvmeHealthLog handles its own failures and returns Nothing instead.
            report.Unavailable = "The disk could not be opened to read its SMART data."
        End Try

        Return report
    End Function

    ' Collects the ATA SMART attributes of a drive: current/worst/raw values
    ' plus failure thresholds when available, sorted by attribute ID.
    Private Function ReadAtaAttributes(diskNumber As Integer) As List(Of SmartAttribute)
        ' The handle is opened writable because the legacy SMART commands can need write access;
        ' the Using block releases it on every exit, including the early return.
        Dim attributes As New List(Of SmartAttribute)

        Using handle As SafeFileHandle = OpenDrive(diskNumber, writable:=True)
            Dim page As Byte() = AttributePage(handle)
            If page Is Nothing Then Return attributes

            ' Thresholds go through the same three-route fallback as AttributePage but
            ' independently of it, so they may come from a different route than the attributes. If
            ' no route answers, Nothing is passed on and every Threshold stays -1.
            Dim thresholdPage As Byte() = LegacyPage(SmartCommand(handle, FeatureReadThresholds))
            If thresholdPage Is Nothing Then thresholdPage = AtaPassThroughPage(handle, FeatureReadThresholds)
            If thresholdPage Is Nothing Then thresholdPage = SatPassThroughPage(handle, FeatureReadThresholds)
            attributes = ParseAttributes(page, thresholdPage)
        End Using
        Return attributes
    End Function

    ' Decodes an attribute page and its threshold page (Nothing when none answered).
    Friend Function ParseAttributes(page As Byte(), thresholdPage As Byte()) As List(Of SmartAttribute)
        ' Both pages hold 30 entries of 12 bytes starting at offset 2. In the attribute page an
        ' entry has its ID at +0, current value at +3, worst at +4 and raw bytes at +5 to +10; in
        ' the threshold page the ID is followed by the threshold. Example: entry 3 starts at 2 + 3
        ' * 12 = 38, so Value is page(41) and Worst is page(42).
        Dim attributes As New List(Of SmartAttribute)
        Dim thresholds As New Dictionary(Of Integer, Integer)
        If thresholdPage IsNot Nothing Then
            For i As Integer = 0 To 29
                Dim offset As Integer = 2 + i * 12
                Dim id As Integer = thresholdPage(offset)
                ' Zero IDs mark empty slots; a repeated ID keeps the last threshold seen.
                If id <> 0 Then thresholds(id) = thresholdPage(offset + 1)
            Next
        End If

        For i As Integer = 0 To 29
            Dim offset As Integer = 2 + i * 12
            Dim id As Integer = page(offset)
            ' Empty slots are skipped, so the list holds only the attributes the drive reports.
            If id = 0 Then Continue For

            ' -1 means no threshold is known, which Status treats as having none.
            Dim threshold As Integer = -1
            If thresholds.ContainsKey(id) Then threshold = thresholds(id)

            attributes.Add(New SmartAttribute With {
                .Id = id,
                .Value = page(offset + 3),
                .Worst = page(offset + 4),
                .Raw = RawValue(page, offset),
                .Threshold = threshold})
        Next

        ' Sorting by ID gives the same display order no matter which slot each attribute occupied
        ' in the page.
        attributes.Sort(Function(first, second) first.Id.CompareTo(second.Id))
        Return attributes
    End Function

    ' Translates raw SMART readings into words a beginner can act on. The
    ' numbers only become meaningful next to a common explanation and a
    ' comparison with a healthy disk.
    Friend Function Explain(report As SmartReport) As SmartExplanation
        Dim result As New SmartExplanation

        ' With no report or no data only the verdict is filled: Overall keeps its Good default,
        ' and Checks and Notes stay empty.
        If report Is Nothing OrElse Not report.HasData Then
            result.Verdict =
                "This drive didn't report any self-monitoring data, so there " &
                "is nothing to assess. USB enclosures and some RAID controllers " &
                "hide it from Windows."
            Return result
        End If

        result.Overall = report.Overall
        Select Case report.Overall
            Case SmartStatus.Critical
                result.Verdict =
                    "This drive is reporting a problem with itself. Back up " &
                    "anything important on it now and plan to replace it — a " &
                    "drive that has started failing this way rarely recovers."
            Case SmartStatus.Fair
                result.Verdict =
                    "This drive is working, but one or more of its counters " &
                    "have moved off zero. That isn't a failure on its own; " &
                    "it's worth checking again in a few weeks to see whether " &
                    "the number is climbing."
            Case Else
                result.Verdict =
                    "This drive appears healthy. Nothing in its self-monitoring " &
                    "data suggests a problem."
        End Select

        ' The NVMe and ATA branches exclude each other, matching Read, which never fills both.
        If report.Nvme IsNot Nothing Then
            AddNvmeChecks(result, report.Nvme)
            result.Notes.Add(
                "An NVMe drive reports plain figures rather than scores. The " &
                "ones that matter are the critical warning flags, the media " &
                "errors and the spare capacity — those should stay at zero, " &
                "at zero, and well above the drive's own threshold.")
        Else
            AddAtaChecks(result, report)
            result.Notes.Add(
                "Current is a score the drive gives itself, counting down " &
                "from 100 when new. Threshold is the score at which the drive " &
                "considers that measurement failed, and Worst is the lowest " &
                "the score has ever been. A Current well above its Threshold " &
                "is what you want to see.")
            result.Notes.Add(
                "Raw is the drive's own tally behind that score — how many " &
                "sectors it has had to replace, how many hours it has run. For " &
                "the sector and error counts, zero is the number you want; for " &
                "hours and power cycles it simply says how much use the drive " &
                "has had.")
        End If

        Return result
    End Function

    Private Sub AddAtaChecks(result As SmartExplanation, report As SmartReport)
        ' Indexes the attributes by ID; should an ID appear twice, the later one wins.
        Dim byId As New Dictionary(Of Integer, SmartAttribute)
        For Each attribute As SmartAttribute In report.Attributes
            byId(attribute.Id) = attribute
        Next

        ' Counters that should sit at zero on a healthy consumer disk.
        For Each id As Integer In {5, 197, 198, 196, 10, 187, 188, 199}
            ' Only IDs the drive actually reported get a line, in the order of this list. Any
            ' nonzero raw count marks the line Fair, as IsZeroCounter does for an attribute's own
            ' status.
            Dim found As SmartAttribute = Nothing
            If Not byId.TryGetValue(id, found) Then Continue For

            result.Checks.Add(New SmartCheck With {
                .Caption = AttributeName(id),
                .Value = found.Raw.ToString("N0"),
                .Status = If(found.Raw = 0, SmartStatus.Good, SmartStatus.Fair)})
        Next

        Dim temperature As SmartAttribute = Nothing
        ' OrElse stops at the first hit, so attribute 194 is used over 190 when both exist.
        If byId.TryGetValue(194, temperature) OrElse byId.TryGetValue(190, temperature) Then
            ' Only the low byte of the raw value is taken as degrees Celsius. Example: 45 shows
            ' "113 °F  (normal)" and is Good; 55 is Fair and marked warm; 60 or more is Critical.
            Dim degrees As Integer = CInt(temperature.Raw And &HFF)
            result.Checks.Add(New SmartCheck With {
                .Caption = "Temperature",
                .Value = Fahrenheit(degrees) & If(degrees >= 50, "  (warm)", "  (normal)"),
                .Status = If(degrees < 60, If(degrees < 50, SmartStatus.Good, SmartStatus.Fair), SmartStatus.Critical)})
        End If

        Dim powerOnHours As SmartAttribute = Nothing
        ' Informational lines keep the default Good status.
        If byId.TryGetValue(9, powerOnHours) Then
            result.Checks.Add(New SmartCheck With {
                .Caption = "Power-on hours",
                .Value = powerOnHours.Raw.ToString("N0") & Age(powerOnHours.Raw),
                .Informational = True})
        End If
    End Sub

    ''' <summary>
    ''' Adds six checks in a fixed order, plus temperature when it is known. A nonzero warning byte
    ''' or any media error is Critical at once.
    ''' </summary>
    Private Sub AddNvmeChecks(result As SmartExplanation, health As NvmeHealth)
        result.Checks.Add(New SmartCheck With {
            .Caption = "Critical warning flags",
            .Value = health.CriticalWarning.ToString(),
            .Status = If(health.CriticalWarning = 0, SmartStatus.Good, SmartStatus.Critical)})

        result.Checks.Add(New SmartCheck With {
            .Caption = "Media errors",
            .Value = health.MediaErrors.ToString("N0"),
            .Status = If(health.MediaErrors = 0, SmartStatus.Good, SmartStatus.Critical)})

        ' A threshold of zero or less is treated as no threshold, so the spare passes. Example:
        ' 100% spare with threshold 10 is Good, while 10% with threshold 10 is Critical.
        Dim spareOk As Boolean = health.SpareThreshold <= 0 OrElse
                                 health.AvailableSpare > health.SpareThreshold
        result.Checks.Add(New SmartCheck With {
            .Caption = "Spare capacity left",
            .Value = $"{health.AvailableSpare}%  (warns below {health.SpareThreshold}%)",
            .Status = If(spareOk, SmartStatus.Good, SmartStatus.Critical)})

        ' Below 90 is Good, 90 to 99 is Fair, and 100 or more is Critical; the figure comes from a
        ' single log byte, so it can reach 255.
        result.Checks.Add(New SmartCheck With {
            .Caption = "Life used",
            .Value = $"{health.PercentUsed}% of rated write endurance",
            .Status = If(health.PercentUsed < 100, If(health.PercentUsed < 90, SmartStatus.Good, SmartStatus.Fair), SmartStatus.Critical)})

        ' -1 from ParseNvmeHealth marks a rejected reading, so the line is left out. These limits
        ' sit 10 degrees above the ATA ones: under 60 Good, 60 to 69 Fair, 70 and up Critical.
        If health.TemperatureC >= 0 Then
            result.Checks.Add(New SmartCheck With {
                .Caption = "Temperature",
                .Value = Fahrenheit(health.TemperatureC) &
                         If(health.TemperatureC >= 60, "  (warm)", "  (normal)"),
                .Status = If(health.TemperatureC < 70, If(health.TemperatureC < 60, SmartStatus.Good, SmartStatus.Fair), SmartStatus.Critical)})
        End If

        result.Checks.Add(New SmartCheck With {
            .Caption = "Power-on hours",
            .Value = health.PowerOnHours.ToString("N0") & Age(health.PowerOnHours),
            .Informational = True})

        result.Checks.Add(New SmartCheck With {
            .Caption = "Power cycles",
            .Value = health.PowerCycles.ToString("N0"),
            .Informational = True})
    End Sub

    ''' <summary>
    ''' The division is floating point and CInt rounds to the nearest whole number, with halves
    ''' going to even; 37 °C gives 98.6, shown as 99 °F.
    ''' </summary>
    Private Function Fahrenheit(celsius As Integer) As String
        Return $"{CInt(celsius * 9 / 5 + 32)} °F"
    End Function

    ' A rough, plain-language age estimate for a running disk.
    Private Function Age(hours As Long) As String
        ' Zero or negative hours add nothing to the displayed value.
        If hours <= 0 Then Return ""

        ' 8760 is the number of hours in a 365-day year, and 730 is a twelfth of that. Example:
        ' 4380 hours is 0.5 years, shown as about 6 months; 13140 hours shows about 1.5 years.
        Dim years As Double = hours / 8760.0
        If years < 1 Then Return $"  (about {CInt(hours / 730)} months of use)"
        Return $"  (about {years:0.#} years of use)"
    End Function

    ' Counters that are healthy at zero and, historically, stay there.
    Private Function IsZeroCounter(id As Integer) As Boolean
        ' Used by SmartAttribute.Status: any nonzero raw count on these IDs makes the attribute
        ' Fair even when its score is far above the threshold.
        Select Case id
            Case 5, 10, 183, 184, 187, 188, 196, 197, 198, 199, 201
                Return True
        End Select
        Return False
    End Function

    ' Names the attributes drives commonly report for consumer disks,
    ' falling back to a generic label for vendor-specific IDs.
    Friend Function AttributeName(id As Integer) As String
        ' Shared by SmartAttribute.Name and AddAtaChecks. Any unlisted ID, such as 42, comes back
        ' as "Attribute 42", and some IDs share a label, as 173 and 177 do.
        Select Case id
            Case 1 : Return "Raw read error rate"
            Case 2 : Return "Throughput performance"
            Case 3 : Return "Spin-up time"
            Case 4 : Return "Start/stop count"
            Case 5 : Return "Reallocated sectors"
            Case 7 : Return "Seek error rate"
            Case 8 : Return "Seek time performance"
            Case 9 : Return "Power-on hours"
            Case 10 : Return "Spin retry count"
            Case 11 : Return "Calibration retries"
            Case 12 : Return "Power cycle count"
            Case 13 : Return "Soft read error rate"
            Case 22 : Return "Helium level"
            Case 160 : Return "Uncorrectable error count"
            Case 161 : Return "Spare block count"
            Case 163 : Return "Initial bad block count"
            Case 164 : Return "Total erase count"
            Case 165 : Return "Maximum erase count"
            Case 166 : Return "Minimum erase count"
            Case 167 : Return "Average erase count"
            Case 169 : Return "Remaining life"
            Case 170 : Return "Reserved block count"
            Case 171 : Return "Program fail count"
            Case 172 : Return "Erase fail count"
            Case 173 : Return "Wear levelling count"
            Case 174 : Return "Unexpected power loss"
            Case 177 : Return "Wear levelling count"
            Case 179 : Return "Used reserved blocks"
            Case 181 : Return "Program fail count"
            Case 182 : Return "Erase fail count"
            Case 183 : Return "Runtime bad blocks"
            Case 184 : Return "End-to-end error"
            Case 187 : Return "Reported uncorrectable"
            Case 188 : Return "Command timeout"
            Case 189 : Return "High fly writes"
            Case 190 : Return "Airflow temperature"
            Case 191 : Return "G-sense error rate"
            Case 192 : Return "Power-off retract count"
            Case 193 : Return "Load/unload cycles"
            Case 194 : Return "Temperature"
            Case 195 : Return "ECC corrected"
            Case 196 : Return "Reallocation events"
            Case 197 : Return "Pending sectors"
            Case 198 : Return "Uncorrectable sectors"
            Case 199 : Return "Interface CRC errors"
            Case 200 : Return "Multi-zone error rate"
            Case 201 : Return "Soft read error rate"
            Case 202 : Return "Data address mark errors"
            Case 206 : Return "Flying height"
            Case 235 : Return "Good block count"
            Case 246 : Return "Total host sector writes"
            Case 231 : Return "SSD life left"
            Case 232 : Return "Available reserved space"
            Case 233 : Return "Media wearout indicator"
            Case 241 : Return "Total data written"
            Case 242 : Return "Total data read"
            Case Else : Return $"Attribute {id}"
        End Select
    End Function

    Friend Function StatusCaption(status As SmartStatus) As String
        ' Any value other than Critical or Fair reads as "Good".
        Select Case status
            Case SmartStatus.Critical : Return "Critical"
            Case SmartStatus.Fair : Return "Fair"
            Case Else : Return "Good"
        End Select
    End Function

    ' Reads the 512-byte ATA SMART attribute page, trying the legacy SMART
    ' commands, ATA pass-through and SAT pass-through in turn.
    Private Function AttributePage(handle As SafeFileHandle) As Byte()
        ' A route that fails or finds no data returns Nothing, which moves on to the next route;
        ' the first page returned is used unchanged.
        Dim page As Byte() = LegacyPage(SmartCommand(handle, FeatureReadAttributes))
        If page Is Nothing Then page = AtaPassThroughPage(handle, FeatureReadAttributes)
        If page Is Nothing Then page = SatPassThroughPage(handle, FeatureReadAttributes)
        Return page
    End Function

    ' Issues SMART_SEND_DRIVE_COMMAND / SMART_RCV_DRIVE_DATA, the legacy
    ' SMART path of the Windows disk driver.
    Private Function SmartCommand(handle As SafeFileHandle, feature As Byte) As Byte()
        ' Legacy path: a version query serves as the probe, followed by an enable command and then
        ' the actual read. Requests are 544 bytes and replies 528 bytes; the reply has a 16-byte
        ' header before the 512-byte page, which LegacyPage strips.
        Dim bytesReturned As Integer

        Dim version(23) As Byte
        ' A rejected version query returns Nothing, which sends AttributePage on to ATA
        ' pass-through.
        If Not DeviceIoControl(handle, SMART_GET_VERSION, Nothing, 0, version, version.Length, bytesReturned, IntPtr.Zero) Then
            Return Nothing
        End If

        ' Some drives need the enable command before they will honour
        ' reads of the SMART data.
        Dim enableBuffer(543) As Byte
        ' The first four bytes give the expected data length, 0 for enable (which returns no page)
        ' and 512 for the read; byte 4 is the feature register.
        BitConverter.GetBytes(0).CopyTo(enableBuffer, 0)
        enableBuffer(4) = FeatureEnableSmart
        WriteSmartRegisters(enableBuffer)
        Dim enableResult(527) As Byte
        ' The enable result is ignored, so a failure here still lets the read be tried.
        DeviceIoControl(handle, SMART_SEND_DRIVE_COMMAND, enableBuffer, enableBuffer.Length,
                        enableResult, enableResult.Length, bytesReturned, IntPtr.Zero)

        Dim request(543) As Byte
        BitConverter.GetBytes(512).CopyTo(request, 0)
        request(4) = feature
        WriteSmartRegisters(request)

        Dim buffer(527) As Byte
        ' Success yields the whole 528-byte buffer, and its contents are not checked here, unlike
        ' the pass-through routes, which reject an all-zero page.
        If Not DeviceIoControl(handle, SMART_RCV_DRIVE_DATA, request, request.Length,
                               buffer, buffer.Length, bytesReturned, IntPtr.Zero) Then
            Return Nothing
        End If
        Return buffer
    End Function

    ''' <summary>
    ''' Fills the registers that follow the feature byte, at offsets 5 to 10, for both the enable
    ''' and the read request. AtaPassThroughPage and the two CDB builders write the same values in
    ''' their own layouts.
    ''' </summary>
    Private Sub WriteSmartRegisters(buffer As Byte())
        buffer(5) = 1          ' sector count
        buffer(6) = 1          ' sector number
        buffer(7) = &H4F       ' cylinder low
        buffer(8) = &HC2       ' cylinder high
        buffer(9) = &HA0       ' drive/head
        buffer(10) = &HB0      ' SMART
    End Sub

    Private Function LegacyPage(buffer As Byte()) As Byte()
        ' Returns the 512 bytes after the 16-byte reply header; a missing or short buffer passes
        ' Nothing on.
        If buffer Is Nothing OrElse buffer.Length < 528 Then Return Nothing
        Dim page(511) As Byte
        Array.Copy(buffer, 16, page, 0, 512)
        Return page
    End Function

    ' ATA pass-through sends the SMART command straight to drives whose
    ' driver supports IOCTL_ATA_PASS_THROUGH.
    Private Function AtaPassThroughPage(handle As SafeFileHandle, feature As Byte) As Byte()
        ' 568 bytes is the 56-byte data offset plus the 512-byte page. The header is written at
        ' the start, and the driver returns the page after it in the same array.
        Dim data(567) As Byte
        ' DataBufferOffset is pointer-sized, so the header is 48 bytes in a 64-bit process and 40
        ' in a 32-bit one, with the current task file in its last 8 bytes.
        Dim is64 As Boolean = IntPtr.Size = 8
        Dim taskFile As Integer = If(is64, 40, 32)
        BitConverter.GetBytes(CUShort(If(is64, 48, 40))).CopyTo(data, 0) ' Length
        BitConverter.GetBytes(CUShort(3)).CopyTo(data, 2)  ' In
        ' 512 at offset 8 is the data transfer length.
        BitConverter.GetBytes(512).CopyTo(data, 8)
        BitConverter.GetBytes(10).CopyTo(data, 12)
        ' The data offset field is 8 bytes wide at offset 24 in a 64-bit process, and 4 bytes wide
        ' at offset 20 in a 32-bit one. Either way the data starts at 56, past both header sizes.
        If is64 Then BitConverter.GetBytes(56L).CopyTo(data, 24) Else BitConverter.GetBytes(56).CopyTo(data, 20) ' DataOffset
        ' Task-file bytes follow the same order as WriteSmartRegisters: the feature first, then
        ' the register values. Example: in a 64-bit process the feature lands at 40 and the final
        ' byte at 46.
        data(taskFile) = feature
        data(taskFile + 1) = 1
        data(taskFile + 2) = 1
        data(taskFile + 3) = &H4F
        data(taskFile + 4) = &HC2
        data(taskFile + 5) = &HA0
        data(taskFile + 6) = &HB0

        Dim returned As Integer
        ' One array serves as both request and reply.
        If Not DeviceIoControl(handle, IOCTL_ATA_PASS_THROUGH, data, data.Length, data, data.Length, returned, IntPtr.Zero) Then
            Return Nothing
        End If

        Dim page(511) As Byte
        Array.Copy(data, 56, page, 0, 512)
        ' Bytes 2 to 361 cover exactly the 30 twelve-byte entries, since 2 + 30 * 12 - 1 = 361. If
        ' all of them are zero the answer counts as no data, so the caller tries the next route.
        For i As Integer = 2 To 361
            If page(i) <> 0 Then Return page
        Next
        Return Nothing
    End Function

    ' SAT-16 and SAT-12 bridge drives that answer neither legacy nor ATA
    ' pass-through: the same ATA command hides inside a SCSI CDB.
    Private Function SatPassThroughPage(handle As SafeFileHandle, feature As Byte) As Byte()
        ' The 16-byte CDB is tried before the 12-byte one, and the first page with data wins.
        For Each cdb As Byte() In {Sat16Cdb(feature), Sat12Cdb(feature)}
            Dim page As Byte() = ScsiPassThroughPage(handle, cdb)
            If page IsNot Nothing Then Return page
        Next
        Return Nothing
    End Function

    Private Function Sat16Cdb(feature As Byte) As Byte()
        ' Carries the same register values as WriteSmartRegisters, laid out for the 16-byte CDB;
        ' the bytes not set stay zero.
        Dim cdb(15) As Byte
        cdb(0) = &H85   ' ATA PASS-THROUGH (16)
        cdb(1) = &H8    ' protocol PIO-data-in
        cdb(2) = &HE    ' T_DIR=in, BYT_BLOK=blocks, T_LENGTH=sector count
        cdb(4) = feature
        cdb(6) = 1
        cdb(8) = 1
        cdb(10) = &H4F
        cdb(12) = &HC2
        cdb(13) = &HA0
        cdb(14) = &HB0
        Return cdb
    End Function

    Private Function Sat12Cdb(feature As Byte) As Byte()
        ' The 12-byte variant packs the same values into consecutive bytes 3 to 9.
        Dim cdb(11) As Byte
        cdb(0) = &HA1   ' ATA PASS-THROUGH (12)
        cdb(1) = &H8
        cdb(2) = &HE
        cdb(3) = feature
        cdb(4) = 1
        cdb(5) = 1
        cdb(6) = &H4F
        cdb(7) = &HC2
        cdb(8) = &HA0
        cdb(9) = &HB0
        Return cdb
    End Function

    Private Function ScsiPassThroughPage(handle As SafeFileHandle, cdb As Byte()) As Byte()
        ' Request layout: the header (56 or 44 bytes depending on pointer size), then the 32-byte
        ' sense area, then the 512-byte data area. Example: in a 64-bit process the sense area
        ' starts at 56, the data at 88, and the array is 600 bytes.
        Dim is64 As Boolean = IntPtr.Size = 8
        Dim headerSize As Integer = If(is64, 56, 44)
        Dim cdbOffset As Integer = If(is64, 36, 28)
        Dim senseOffset As Integer = headerSize
        Dim dataOffset As Integer = headerSize + SenseLength

        Dim buffer(dataOffset + 512 - 1) As Byte
        ' Offsets 6, 7 and 8 hold the CDB length, the sense length and the transfer direction;
        ' offset 12 holds the 512-byte transfer length.
        BitConverter.GetBytes(CUShort(headerSize)).CopyTo(buffer, 0)
        buffer(6) = CByte(cdb.Length)
        buffer(7) = SenseLength
        buffer(8) = ScsiDataIn
        BitConverter.GetBytes(512).CopyTo(buffer, 12)
        BitConverter.GetBytes(10).CopyTo(buffer, 16)
        ' The data offset field is pointer-sized, which also moves the sense offset that follows
        ' it: they sit at 24 and 32 in a 64-bit process, and at 20 and 24 in a 32-bit one.
        If is64 Then
            BitConverter.GetBytes(CLng(dataOffset)).CopyTo(buffer, 24)
            BitConverter.GetBytes(senseOffset).CopyTo(buffer, 32)
        Else
            BitConverter.GetBytes(dataOffset).CopyTo(buffer, 20)
            BitConverter.GetBytes(senseOffset).CopyTo(buffer, 24)
        End If
        ' The CDB sits inside the header, at 36 or 28; byte 6 tells the driver whether 12 or 16 of
        ' its bytes are in use.
        cdb.CopyTo(buffer, cdbOffset)

        Dim returned As Integer
        If Not DeviceIoControl(handle, IOCTL_SCSI_PASS_THROUGH, buffer, buffer.Length, buffer, buffer.Length, returned, IntPtr.Zero) Then
            Return Nothing
        End If
        ' Byte 2 receives the SCSI status, and any nonzero status discards the reply even though
        ' the call itself succeeded.
        If buffer(2) <> 0 Then Return Nothing

        Dim page(511) As Byte
        Array.Copy(buffer, dataOffset, page, 0, 512)
        ' The same all-zero test as in AtaPassThroughPage, over the same entry bytes.
        For i As Integer = 2 To 361
            If page(i) <> 0 Then Return page
        Next
        Return Nothing
    End Function

    ' Each attribute entry in the SMART page is 12 bytes, the raw value being
    ' six little-endian bytes at its end.
    Private Function RawValue(page As Byte(), entry As Integer) As Long
        ' The entry offset points at the ID byte, so the raw bytes are entry + 5 to entry + 10,
        ' least significant first. The result fits in 48 bits and is never negative. Example: a
        ' first raw byte of 16 gives 16, and a second byte of 1 adds 256.
        Dim value As Long = 0
        For i As Integer = 0 To 5
            value = value Or (CLng(page(entry + 5 + i)) << (8 * i))
        Next
        Return value
    End Function

    Private Function ReadNvmeHealth(diskNumber As Integer) As NvmeHealth
        ' Nothing from NvmeHealthLog passes straight through, and Read takes it to mean there is
        ' no NVMe data.
        Return ParseNvmeHealth(NvmeHealthLog(diskNumber))
    End Function

    ' Decodes a 512-byte NVMe SMART/Health log page (Nothing when there is none).
    Friend Function ParseNvmeHealth(log As Byte()) As NvmeHealth
        If log Is Nothing Then Return Nothing

        ' Bytes 1 and 2 form the Kelvin reading, and only values between 200 and 500 are
        ' converted: 310 becomes 37 °C, while 0 becomes -1. The rest of the log holds the warning,
        ' spare, threshold and life bytes at 0, 3, 4 and 5, with 64-bit counters at 32, 48, 112,
        ' 128, 144 and 160.
        Dim temperatureKelvin As Integer = BitConverter.ToUInt16(log, 1)
        Dim health As New NvmeHealth With {
            .CriticalWarning = log(0),
            .TemperatureC = If(temperatureKelvin > 200 AndAlso temperatureKelvin < 500,
                               temperatureKelvin - 273, -1),
            .AvailableSpare = log(3),
            .SpareThreshold = log(4),
            .PercentUsed = log(5),
            .DataReadUnits = LittleEndian64(log, 32),
            .DataWrittenUnits = LittleEndian64(log, 48),
            .PowerCycles = LittleEndian64(log, 112),
            .PowerOnHours = LittleEndian64(log, 128),
            .UnsafeShutdowns = LittleEndian64(log, 144),
            .MediaErrors = LittleEndian64(log, 160)}
        Return health
    End Function

    ' Queries the storage driver for the generic NVMe Get Log Page 02h
    ' (SMART/Health Information). Returns one 512-byte log page when it is
    ' supported and holds data; otherwise returns Nothing.
    Private Function NvmeHealthLog(diskNumber As Integer) As Byte()
        ' Any exception, including a failing OpenDrive, returns Nothing, so Read goes on to its
        ' no-data message instead of its catch.
        Dim bytesReturned As Integer
        Try
            ' Opened read-only; only the ATA path asks for write access.
            Using handle As SafeFileHandle = OpenDrive(diskNumber, writable:=False)
                ' STORAGE_PROPERTY_QUERY with StorageDeviceProtocolSpecificProperty (50),
                ' ProtocolTypeNvme (3) and NVMeDataTypeLogPage (2), requesting log page 02h.
                Dim query(47) As Byte
                ' Bytes 0 to 7 hold the property ID and the query type. From offset 8 follows the
                ' protocol block: protocol, data type, log page ID, sub-value, the offset 40 at
                ' which returned data starts within the block, and the 512-byte length.
                BitConverter.GetBytes(50).CopyTo(query, 0)
                BitConverter.GetBytes(0).CopyTo(query, 4)
                BitConverter.GetBytes(3).CopyTo(query, 8)
                BitConverter.GetBytes(2).CopyTo(query, 12)
                BitConverter.GetBytes(2).CopyTo(query, 16)
                BitConverter.GetBytes(0).CopyTo(query, 20)
                BitConverter.GetBytes(40).CopyTo(query, 24)
                BitConverter.GetBytes(512).CopyTo(query, 28)

                ' 560 bytes is the 8-byte descriptor header plus the 40-byte protocol block plus
                ' the 512-byte log.
                Dim buffer(559) As Byte
                If Not DeviceIoControl(handle, IOCTL_STORAGE_QUERY_PROPERTY, query, query.Length, buffer, buffer.Length, bytesReturned, IntPtr.Zero) Then
                    Return Nothing
                End If

                ' Offset 24 in the reply holds the data offset within the protocol block, which
                ' itself starts at 8. A value below 40, or one that would push the page past the
                ' buffer, falls back to 40, giving data at 48 that ends exactly at 560.
                Dim headerSize As Integer = BitConverter.ToInt32(buffer, 24)
                If headerSize < 40 OrElse 8 + headerSize + 512 > buffer.Length Then
                    headerSize = 40
                End If
                Dim dataOffset As Integer = 8 + headerSize
                If dataOffset + 512 > buffer.Length Then Return Nothing

                Dim log(511) As Byte
                Array.Copy(buffer, dataOffset, log, 0, 512)

                ' An all-zero log counts as no data, so Read then reports the drive as having no
                ' SMART data.
                For Each value As Byte In log
                    If value <> 0 Then Return log
                Next
                Return Nothing
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    Private Function LittleEndian64(buffer As Byte(), offset As Integer) As Long
        ' Assembles eight bytes least significant first, as RawValue does with six.
        Dim value As Long = 0
        For i As Integer = 0 To 7
            value = value Or (CLng(buffer(offset + i)) << (8 * i))
        Next
        Return value
    End Function

End Module
