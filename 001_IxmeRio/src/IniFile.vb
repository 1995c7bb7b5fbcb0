' Stores INI settings by loading the whole file into a section-to-key dictionary on every call,
' changing that dictionary and writing all of it back. Every public read or write holds one lock
' shared by all instances, so calls in this process run one at a time, even for different files.
' Reads open the file with read-write sharing and retry on IO errors. Writes go to a temporary
' file that then takes the target's place. If the file stays unreadable, reads return the default
' and writes are skipped.
Imports System.IO
Imports System.Text

''' <summary>Thread-safe, transient-read-tolerant wrapper around an INI settings file.</summary>
Friend NotInheritable Class IniFile

    Private Const RetryAttempts As Integer = 6
    Private Const RetryDelayMs As Integer = 40

    ''' <summary>
    ''' The lock is shared rather than per instance, so two IniFile objects for the same path still
    ''' run their load-modify-save cycles one after another within this process.
    ''' </summary>
    Private Shared ReadOnly _ioLock As New Object()
    Private ReadOnly _path As String

    Friend Sub New(filePath As String)
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentException("An INI file path is required.", NameOf(filePath))
        End If
        _path = filePath
    End Sub

    Friend ReadOnly Property FilePath As String
        Get
            Return _path
        End Get
    End Property

    Friend Function Exists() As Boolean
        Return File.Exists(_path)
    End Function

    ''' <summary>
    ''' Section and key match case-insensitively. A missing file yields the default, and so does an
    ''' unreadable one.
    ''' </summary>
    Friend Function ReadValue(section As String, key As String, Optional defaultValue As String = "") As String
        SyncLock _ioLock
            Dim data = Load()
            Dim values As Dictionary(Of String, String) = Nothing
            If data IsNot Nothing AndAlso data.TryGetValue(section, values) Then
                Dim value As String = Nothing
                If values.TryGetValue(key, value) Then Return value
            End If
            Return defaultValue
        End SyncLock
    End Function

    Friend Sub WriteValue(section As String, key As String, value As String)
        If value Is Nothing Then value = String.Empty
        ' Line breaks are rejected because Save writes one key=value per line, and Load would
        ' split such a value into separate lines.
        If value.IndexOfAny({ChrW(13), ChrW(10)}) >= 0 Then
            Throw New ArgumentException("INI values cannot contain line breaks.", NameOf(value))
        End If
        SyncLock _ioLock
            Dim data = Load()
            Dim values As Dictionary(Of String, String) = Nothing
            ' Nothing means the file exists but could not be read; saving now would wipe its other
            ' settings, so the write is dropped.
            If data Is Nothing Then Return
            If Not data.TryGetValue(section, values) Then
                values = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                data(section) = values
            End If
            values(key) = value
            Save(data)
        End SyncLock
    End Sub

    Friend Sub DeleteKey(section As String, key As String)
        SyncLock _ioLock
            Dim data = Load()
            Dim values As Dictionary(Of String, String) = Nothing
            If data IsNot Nothing AndAlso data.TryGetValue(section, values) AndAlso values.Remove(key) Then Save(data)
        End SyncLock
    End Sub

    Friend Sub DeleteSection(section As String)
        SyncLock _ioLock
            Dim data = Load()
            If data IsNot Nothing AndAlso data.Remove(section) Then Save(data)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Replaces the whole section with the given pairs. Unlike WriteValue, values containing line
    ''' breaks are quietly left out rather than throwing, and a repeated key keeps its last value.
    ''' </summary>
    Friend Sub WriteSection(section As String, values As IEnumerable(Of KeyValuePair(Of String, String)))
        SyncLock _ioLock
            Dim data = Load()
            If data Is Nothing Then Return
            Dim replacement As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each pair In values
                Dim value = If(pair.Value, String.Empty)
                If value.IndexOfAny({ChrW(13), ChrW(10)}) < 0 Then replacement(pair.Key) = value
            Next
            data(section) = replacement
            Save(data)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Parses one line at a time. Blank lines and lines starting with ; or # are skipped, and
    ''' [name] starts or reopens a section. A key=value line is ignored if it comes before any
    ''' section or has an empty key, such as =x. A repeated key keeps the last value, so a=1
    ''' followed by A=2 in one section reads back as 2.
    ''' </summary>
    Private Function Load() As Dictionary(Of String, Dictionary(Of String, String))
        Dim data As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        If Not File.Exists(_path) Then Return data
        Dim current As Dictionary(Of String, String) = Nothing
        Dim lines = ReadAllLinesShared(_path)
        ' Nothing, rather than an empty dictionary, marks an unreadable file so callers can tell
        ' it apart from a missing one.
        If lines Is Nothing Then Return Nothing
        For Each raw In lines
            Dim line = raw.Trim()
            If line.Length = 0 OrElse line.StartsWith(";"c) OrElse line.StartsWith("#"c) Then Continue For
            If line.StartsWith("["c) AndAlso line.EndsWith("]"c) Then
                ' Text inside the brackets is trimmed, so [ Main ] and [Main] name the same
                ' section.
                Dim section = line.Substring(1, line.Length - 2).Trim()
                If Not data.TryGetValue(section, current) Then
                    current = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    data(section) = current
                End If
                Continue For
            End If
            If current Is Nothing Then Continue For
            Dim index = line.IndexOf("="c)
            If index <= 0 Then Continue For
            ' Only the first = splits the line, so url=a=b stores a=b under url.
            current(line.Substring(0, index).Trim()) = line.Substring(index + 1).Trim()
        Next
        Return data
    End Function

    ''' <summary>
    ''' Rewrites the whole file from the dictionary. Comments from the original file are not kept,
    ''' and each section is followed by an empty line.
    ''' </summary>
    Private Sub Save(data As Dictionary(Of String, Dictionary(Of String, String)))
        Dim output As New StringBuilder()
        For Each section In data
            output.Append("["c).Append(section.Key).AppendLine("]")
            For Each item In section.Value
                output.Append(item.Key).Append("="c).AppendLine(item.Value)
            Next
            output.AppendLine()
        Next
        WriteAtomic(_path, output.ToString())
    End Sub

    ''' <summary>
    ''' FileShare.ReadWrite lets the read succeed while another handle has the file open for
    ''' writing. CRLF pairs become LF before splitting, and Trim in Load removes any CR left at a
    ''' line's end.
    ''' </summary>
    Private Shared Function ReadAllLinesShared(filePath As String) As String()
        For attempt = 1 To RetryAttempts
            Try
                Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Using reader As New StreamReader(stream)
                        Return reader.ReadToEnd().Replace(ChrW(13) & ChrW(10), ChrW(10)).
                            Split(ChrW(10))
                    End Using
                End Using
            Catch ex As IOException
                Threading.Thread.Sleep(RetryDelayMs)
            End Try
        Next
        ' After 6 failed tries (about 240 ms of waiting), the file is treated as unreadable, so
        ' reads receive their defaults and writes are dropped.
        Return Nothing
    End Function

    ''' <summary>
    ''' Writing the full contents to a uniquely named temporary file first means a failed write
    ''' leaves the target untouched.
    ''' </summary>
    Private Shared Sub WriteAtomic(filePath As String, contents As String)
        Dim folder = Path.GetDirectoryName(filePath)
        If Not String.IsNullOrEmpty(folder) Then Directory.CreateDirectory(folder)
        Dim temporary = filePath & "." & Guid.NewGuid().ToString("N") & ".tmp"
        File.WriteAllText(temporary, contents)
        For attempt = 1 To RetryAttempts
            Try
                ' An existing file is replaced in one step, so readers see either the old or the
                ' new contents.
                If File.Exists(filePath) Then File.Replace(temporary, filePath, Nothing) Else File.Move(temporary, filePath)
                Return
            Catch ex As IOException
                Threading.Thread.Sleep(RetryDelayMs)
            End Try
        Next
        ' Once every replace attempt has failed, the temporary file is deleted and the update is
        ' abandoned without raising an error.
        Try
            If File.Exists(temporary) Then File.Delete(temporary)
        Catch
        End Try
    End Sub
End Class
