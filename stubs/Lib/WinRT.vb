' Stands in for the WinRT types NetworkInfoService calls (Windows.Networking.Connectivity and
' Windows.Storage.Streams from the Windows SDK contracts), which neither net48 nor Mono can load.
' Called members only. A connection profile is an active network adapter. Windows keeps per-app
' usage accounts; the stand-in PC's are network-usage.txt in the data folder ($CALSAREX_STUBS_DATA),
' one record a line, "seconds ago|bytes sent|bytes received|attribution id|name" (a first use
' writes a sample). They are the traffic of the internet profile (the first adapter up); a report
' sums the records inside its time window.
Namespace Windows.Networking.Connectivity

    Public Enum TriStates
        DoNotCare
        No
        Yes
    End Enum

    Public Enum DataUsageGranularity
        PerMinute
        PerHour
        PerDay
        Total
    End Enum

    Public Structure NetworkUsageStates
        Public Roaming As TriStates
        Public [Shared] As TriStates
    End Structure

    Public NotInheritable Class NetworkUsage
        Public Property BytesSent As ULong
        Public Property BytesReceived As ULong
    End Class

    Public NotInheritable Class AttributedNetworkUsage
        Public Property AttributionId As String
        Public Property AttributionName As String
        Public Property AttributionThumbnail As Windows.Storage.Streams.IRandomAccessStreamReference
        Public Property BytesSent As ULong
        Public Property BytesReceived As ULong
    End Class

    Public NotInheritable Class ConnectionProfile
        Private ReadOnly _adapter As System.Net.NetworkInformation.NetworkInterface

        Friend Sub New(adapter As System.Net.NetworkInformation.NetworkInterface)
            _adapter = adapter
        End Sub

        ''' <summary>The profile's records inside the window, as one Total entry.</summary>
        Public Function GetNetworkUsageAsync(startTime As DateTimeOffset, endTime As DateTimeOffset, granularity As DataUsageGranularity, states As NetworkUsageStates) As Task(Of IReadOnlyList(Of NetworkUsage))
            Dim records = Usage(startTime, endTime)
            Return Task.FromResult(Of IReadOnlyList(Of NetworkUsage))({New NetworkUsage With {.BytesSent = CULng(records.Sum(Function(r) CDec(r(1)))), .BytesReceived = CULng(records.Sum(Function(r) CDec(r(2))))}})
        End Function

        ''' <summary>The profile's records inside the window, summed per app.</summary>
        Public Function GetAttributedNetworkUsageAsync(startTime As DateTimeOffset, endTime As DateTimeOffset, states As NetworkUsageStates) As Task(Of IReadOnlyList(Of AttributedNetworkUsage))
            Return Task.FromResult(Of IReadOnlyList(Of AttributedNetworkUsage))(Usage(startTime, endTime).GroupBy(Function(r) r(3)).Select(
                Function(app) New AttributedNetworkUsage With {.AttributionId = app.Key, .AttributionName = app.First()(4),
                    .BytesSent = CULng(app.Sum(Function(r) CDec(r(1)))), .BytesReceived = CULng(app.Sum(Function(r) CDec(r(2))))}).ToList())
        End Function

        Private Function Usage(startTime As DateTimeOffset, endTime As DateTimeOffset) As List(Of String())
            If NetworkInformation.GetInternetConnectionProfile()?._adapter.Id <> _adapter.Id Then Return New List(Of String())
            Dim folder = If(Environment.GetEnvironmentVariable("CALSAREX_STUBS_DATA"), AppDomain.CurrentDomain.BaseDirectory)
            Dim file = IO.Path.Combine(folder, "network-usage.txt")
            If Not IO.File.Exists(file) Then IO.File.WriteAllText(file, String.Join(vbLf,
                "20|1843200|31457280|C:\Program Files\Google\Chrome\Application\chrome.exe|Google Chrome",
                "45|524288|2097152|Microsoft.WindowsStore_8wekyb3d8bbwe|Microsoft Store",
                "7200|12582912|471859200|C:\Program Files\Google\Chrome\Application\chrome.exe|Google Chrome",
                "10800|83886080|157286400|C:\Program Files\Zoom\bin\Zoom.exe|Zoom",
                "259200|2097152|1572864000|C:\Program Files (x86)\Microsoft\Edge\Application\msedge.exe|Microsoft Edge",
                "432000|209715200|10485760|C:\Program Files\Microsoft OneDrive\OneDrive.exe|",
                "864000|1048576|734003200|C:\Windows\System32\svchost.exe|",
                "1296000|4194304|262144000|Microsoft.WindowsStore_8wekyb3d8bbwe|Microsoft Store",
                "1728000|3145728|943718400|C:\Program Files\Microsoft Office\root\Office16\OUTLOOK.EXE|Outlook"))
            Dim now = DateTimeOffset.Now
            Return IO.File.ReadAllLines(file).Select(Function(l) l.Split("|"c)).Where(
                Function(r) r.Length = 5 AndAlso now.AddSeconds(-CDbl(r(0))) >= startTime AndAlso now.AddSeconds(-CDbl(r(0))) <= endTime).ToList()
        End Function
    End Class

    Public NotInheritable Class NetworkInformation
        Public Shared Function GetConnectionProfiles() As IReadOnlyList(Of ConnectionProfile)
            Return System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().
                Where(Function(a) a.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Up AndAlso
                                  a.NetworkInterfaceType <> System.Net.NetworkInformation.NetworkInterfaceType.Loopback).
                Select(Function(a) New ConnectionProfile(a)).ToList()
        End Function

        Public Shared Function GetInternetConnectionProfile() As ConnectionProfile
            Return GetConnectionProfiles().FirstOrDefault()
        End Function
    End Class

End Namespace

Namespace Windows.Storage.Streams

    Public Interface IRandomAccessStreamReference
        Function OpenReadAsync() As Task(Of RandomAccessStream)
    End Interface

    ''' <summary>A readable stream of known size.</summary>
    Public NotInheritable Class RandomAccessStream
        Implements IDisposable
        Private ReadOnly _data As IO.Stream

        Public Sub New(data As IO.Stream)
            _data = data
        End Sub

        Public ReadOnly Property Size As ULong
            Get
                Return CULng(_data.Length)
            End Get
        End Property

        Public Function GetInputStreamAt(position As ULong) As IO.Stream
            _data.Position = CLng(position)
            Return _data
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _data.Dispose()
        End Sub
    End Class

    ''' <summary>Loads bytes from an input stream, then hands them out.</summary>
    Public NotInheritable Class DataReader
        Implements IDisposable
        Private ReadOnly _input As IO.Stream
        Private ReadOnly _loaded As New IO.MemoryStream()

        Public Sub New(input As IO.Stream)
            _input = input
        End Sub

        Public Async Function LoadAsync(count As UInteger) As Task(Of UInteger)
            Dim buffer(CInt(count) - 1) As Byte
            Dim total As Integer = 0
            Do While total < buffer.Length
                Dim read = Await _input.ReadAsync(buffer, total, buffer.Length - total)
                If read = 0 Then Exit Do
                total += read
            Loop
            Dim keep = _loaded.Position
            _loaded.Seek(0, IO.SeekOrigin.End)
            _loaded.Write(buffer, 0, total)
            _loaded.Position = keep
            Return CUInt(total)
        End Function

        Public Sub ReadBytes(value As Byte())
            If _loaded.Read(value, 0, value.Length) < value.Length Then Throw New IO.EndOfStreamException()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _loaded.Dispose()
        End Sub
    End Class

End Namespace
