' Reads WMI class instances by building a Get-CimInstance pipeline from a class name, a property
' list and an optional namespace. The pipeline runs through ProcessRunner.RunPowerShellAsync, and
' its compressed JSON output is parsed into case-insensitive dictionaries of strings. Names are
' checked against narrow character rules before they are spliced into the script text. Any
' rejected name, failed run or empty output yields an empty list, and the other two public
' functions are thin wrappers over GetInstancesInNamespaceAsync.
Imports System.Text.Json

''' <summary>
'''   A read-only way to pull properties of WMI classes on the current
'''   machine using the inbox PowerShell: Get-CimInstance with a -Property
'''   list, emitted as JSON and turned into dictionaries.
''' </summary>
Friend Module CimQuery

    ''' <summary>
    ''' Accepts only letters, digits and underscores, 1 to 64 characters. A value such as
    ''' "Win32_OperatingSystem" passes, while anything with spaces or quotes is refused before it
    ''' reaches the script text.
    ''' </summary>
    Private Function IsSafeIdentifier(value As String) As Boolean
        If String.IsNullOrEmpty(value) OrElse value.Length > 64 Then Return False

        For Each c As Char In value
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Uses the same rule plus "/", up to 128 characters: "root/cimv2" passes, while "root\cimv2"
    ''' fails because the backslash is not allowed.
    ''' </summary>
    Private Function IsSafeNamespace(value As String) As Boolean
        If String.IsNullOrEmpty(value) OrElse value.Length > 128 Then Return False

        For Each c As Char In value
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "/"c) Then
                Return False
            End If
        Next

        Return True
    End Function

    Friend Function GetInstancesAsync(className As String,
                                      ParamArray properties() As String) _
                                     As Task(Of List(Of Dictionary(Of String, String)))
        ' An empty namespace fails IsSafeNamespace, so no -Namespace clause is added and
        ' PowerShell's default namespace applies.
        Return GetInstancesInNamespaceAsync("", className, properties)
    End Function

    Private Function ToDictionary(element As JsonElement) _
                                 As Dictionary(Of String, String)
        ' Keys ignore case, so callers can look up "name" or "Name" alike.
        Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        If element.ValueKind <> JsonValueKind.Object Then Return d

        For Each p In element.EnumerateObject()
            d(p.Name) = ValueToString(p.Value)
        Next

        Return d
    End Function

    ''' <summary>
    ''' Strings come back as is, and numbers and booleans as their raw JSON text, for example
    ''' 8589934592 or true. Arrays become their items joined with ", ", converted recursively. Null
    ''' and nested objects become an empty string.
    ''' </summary>
    Private Function ValueToString(value As JsonElement) As String
        Select Case value.ValueKind
            Case JsonValueKind.String
                Return If(value.GetString(), "")

            Case JsonValueKind.Number, JsonValueKind.True, JsonValueKind.False
                Return value.GetRawText()

            Case JsonValueKind.Array
                Dim parts As New List(Of String)()
                For Each item In value.EnumerateArray()
                    parts.Add(ValueToString(item))
                Next
                Return String.Join(", ", parts)

            Case Else
                Return ""
        End Select
    End Function

    Friend Async Function GetInstancesInNamespaceAsync(namespaceName As String,
                                                       className As String,
                                                       ParamArray properties() As String) _
                                                      As Task(Of List(Of Dictionary(Of String, String)))
        Dim result As New List(Of Dictionary(Of String, String))()

        ' One invalid class or property name abandons the whole query rather than dropping just
        ' that name.
        If Not IsSafeIdentifier(className) Then Return result

        For Each p In properties
            If Not IsSafeIdentifier(p) Then Return result
        Next

        Dim propList As String = String.Join(",", properties)

        ' An invalid namespace is dropped rather than rejected, so the query then runs against the
        ' default namespace.
        Dim nsClause As String =
            If(IsSafeNamespace(namespaceName),
               "-Namespace '" & namespaceName & "' ", "")

        Dim script As String =
            "Get-CimInstance -ClassName " & className &
            " " & nsClause &
            "| Select-Object " & propList &
            " | ConvertTo-Json -Compress -Depth 3"

        Dim run = Await ProcessRunner.RunPowerShellAsync(script).ConfigureAwait(False)

        ' Any sign of failure from the runner gives an empty list, not an exception.
        If run Is Nothing OrElse Not run.Succeeded OrElse run.ExitCode <> 0 Then Return result

        Dim text As String = run.StandardOutput.Trim()
        If text.Length = 0 Then Return result

        Try
            Using doc = JsonDocument.Parse(text)
                ' ConvertTo-Json writes a single instance as a bare object and several as an
                ' array, so both shapes are accepted. Any other root kind adds nothing.
                Select Case doc.RootElement.ValueKind
                    Case JsonValueKind.Array
                        For Each e In doc.RootElement.EnumerateArray()
                            result.Add(ToDictionary(e))
                        Next
                    Case JsonValueKind.Object
                        result.Add(ToDictionary(doc.RootElement))
                End Select
            End Using
        Catch ex As Exception
            ' unexpected output. Return whatever we have
        End Try

        Return result
    End Function

    Friend Async Function GetFirstInstanceAsync(className As String,
                                                ParamArray properties() As String) _
                                               As Task(Of Dictionary(Of String, String))
        Dim all = Await GetInstancesAsync(className, properties).ConfigureAwait(False)
        ' Nothing, rather than an empty dictionary, signals that no instance was found.
        Return If(all.Count > 0, all(0), Nothing)
    End Function

End Module
