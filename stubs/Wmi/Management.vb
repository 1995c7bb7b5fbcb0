' Stand-in for System.Management (WMI), which Mono lacks: the types and members the programs call,
' answering from the stand-in PC (StandInPc, pc.json).
Namespace System.Management

    ''' <summary>Runs a WQL query in root\cimv2 or the scope given.</summary>
    Public Class ManagementObjectSearcher
        Private ReadOnly _scope, _query As String

        Public Sub New(queryString As String)
            Me.New("", queryString)
        End Sub

        Public Sub New(scope As String, queryString As String)
            _scope = scope
            _query = queryString
        End Sub

        Public Sub New(query As SelectQuery)
            Me.New("", query.QueryString)
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(New StandInPc().Query(_scope, _query).Select(Function(found) New ManagementObject(found)).ToList())
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable
        Private ReadOnly _items As List(Of ManagementObject)

        Friend Sub New(items As List(Of ManagementObject))
            _items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class ManagementBaseObject
        Friend Properties As Dictionary(Of String, Object)

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return GetPropertyValue(propertyName)
            End Get
        End Property

        ''' <summary>A property's value; a property the instance lacks (or was not selected) throws "Not found".</summary>
        Public Function GetPropertyValue(propertyName As String) As Object
            Dim value As Object = Nothing
            If Properties Is Nothing OrElse Not Properties.TryGetValue(propertyName, value) Then Throw New ManagementException("Not found")
            Return value
        End Function
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject
        Private ReadOnly _path As String

        ''' <summary>The instance an object path names, such as Win32_Processor.DeviceID="CPU0"; Get binds it.</summary>
        Public Sub New(path As String)
            _path = path
        End Sub

        Friend Sub New(found As Dictionary(Of String, Object))
            Properties = found
        End Sub

        Public Sub [Get]()
            Properties = New StandInPc().FindByPath(Text.RegularExpressions.Regex.Match(_path, "^([^=]*):").Groups(1).Value, _path)
            If Properties Is Nothing Then Throw New ManagementException("Not found")
        End Sub
    End Class

    Public Class SelectQuery
        Friend ReadOnly QueryString As String

        Public Sub New(queryOrClassName As String)
            QueryString = If(queryOrClassName.Contains(" "), queryOrClassName, "SELECT * FROM " & queryOrClassName)
        End Sub
    End Class

    Public Class ManagementException
        Inherits SystemException

        Friend Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class WqlEventQuery
        Public Sub New(queryOrEventClassName As String)
        End Sub
    End Class

    Public Class EventArrivedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Waits for WMI events. The stand-in PC's hardware never changes, so none arrives.</summary>
    Public Class ManagementEventWatcher
        Public Event EventArrived(sender As Object, e As EventArrivedEventArgs)

        Public Sub New(query As WqlEventQuery)
        End Sub

        Public Sub Start()
        End Sub

        Public Sub [Stop]()
        End Sub

        Public Sub Dispose()
        End Sub
    End Class

End Namespace
