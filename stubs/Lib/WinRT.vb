' Stands in for the WinRT types NetworkInfoService calls (Windows.Networking.Connectivity and
' Windows.Storage.Streams from the Windows SDK contracts), which neither net48 nor Mono can load.
' Called members only. A connection profile is an active network adapter; its usage is the adapter's
' byte counters, and no app is attributed traffic, since only Windows keeps per-app accounting.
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

        ''' <summary>The adapter's counters since it came up, as one Total entry.</summary>
        Public Function GetNetworkUsageAsync(startTime As DateTimeOffset, endTime As DateTimeOffset, granularity As DataUsageGranularity, states As NetworkUsageStates) As Task(Of IReadOnlyList(Of NetworkUsage))
            Dim counters = _adapter.GetIPv4Statistics()
            Return Task.FromResult(Of IReadOnlyList(Of NetworkUsage))({New NetworkUsage With {.BytesSent = CULng(counters.BytesSent), .BytesReceived = CULng(counters.BytesReceived)}})
        End Function

        Public Function GetAttributedNetworkUsageAsync(startTime As DateTimeOffset, endTime As DateTimeOffset, states As NetworkUsageStates) As Task(Of IReadOnlyList(Of AttributedNetworkUsage))
            Return Task.FromResult(Of IReadOnlyList(Of AttributedNetworkUsage))(New AttributedNetworkUsage() {})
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
