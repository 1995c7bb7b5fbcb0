Imports System.IO
Imports System.Text
Imports System.Threading

''' <summary>
''' A safe, small-surface helper for Windows-style INI files: groups of named
''' values under [SectionHeaders]. It reads and writes Key=Value pairs, keys
''' are matched case-insensitively, and comment lines that begin with ';' or
''' '#' are ignored.
'''
''' Safety model:
''' - Every operation takes a process-wide lock, so concurrent reads and
'''   writes inside this process can never interleave or corrupt the file.
''' - A write replaces the whole file with one atomic rename (temporary file +
'''   File.Move). The original file is therefore never left half-written,
'''   even if the process is killed mid-save.
''' - Every file operation retries around a short delay to ride out a brief
'''   competing handle (antivirus scan, search indexer, another process).
''' - A file that is missing simply yields the defaults, and a write creates the
'''   file together with its containing folder as needed, so a profile is always
'''   usable.
''' </summary>
Friend NotInheritable Class IniFile
    ' Transient files block only for a brief operation; waiting out a competing handle
    ' converts transient contention into success, while a genuinely locked file still
    ' simply resolves to defaults or leaves the save undone.
    Private Const RetryAttempts As Integer = 6
    Private Const RetryDelayMs As Integer = 40

    Private ReadOnly _path As String
    ' One process-wide lock shared by every IniFile instance. INI data is far too
    ' small for lock contention to ever be a concern, and a shared lock keeps access
    ' safe even if the same file is ever targeted by more than one instance.
    Private Shared ReadOnly _ioLock As New Object()

    ''' <summary>
    ''' Creates a profile bound to one INI file.
    ''' </summary>
    ''' <param name="filePath">Full path of the INI file.</param>
    Friend Sub New(filePath As String)
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentException("An INI file path is required.", NameOf(filePath))
        End If
        _path = filePath
    End Sub

    ''' <summary>
    ''' Gets the absolute path this profile reads and writes.
    ''' </summary>
    Friend ReadOnly Property FilePath As String
        Get
            Return _path
        End Get
    End Property

    ''' <summary>
    ''' Returns True when the backing file is present on disk. Absent files are
    ''' normal: every read falls back to its default and the first write creates it.
    ''' </summary>
    Friend Function Exists() As Boolean
        Return File.Exists(_path)
    End Function

    ''' <summary>
    ''' Reads one value, returning <paramref name="defaultValue"/> when the file,
    ''' the section, or the key is absent. Never throws for ordinary missing data
    ''' and leaves the file untouched.
    ''' </summary>
    Friend Function ReadValue(section As String, key As String, Optional defaultValue As String = "") As String
        SyncLock _ioLock
            Dim sections = Load()
            If sections Is Nothing Then Return defaultValue
            Dim values As Dictionary(Of String, String) = Nothing
            If sections.TryGetValue(section, values) Then
                Dim value As String = Nothing
                If values.TryGetValue(key, value) Then Return value
            End If
            Return defaultValue
        End SyncLock
    End Function

    ''' <summary>
    ''' Writes one value and atomically saves the file. The section and its key are
    ''' created when they are missing. Existing keys and other sections retain their
    ''' order; a changed key updates in place. Line-break characters in value are
    ''' rejected because a multiline value cannot round-trip through the key=value
    ''' format.
    ''' </summary>
    Friend Sub WriteValue(section As String, key As String, value As String)
        If value Is Nothing Then value = String.Empty
        If value.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Throw New ArgumentException("INI values cannot contain line breaks.", NameOf(value))
        End If
        SyncLock _ioLock
            Dim sections = Load()
            If sections Is Nothing Then Return
            Dim values As Dictionary(Of String, String) = Nothing
            If Not sections.TryGetValue(section, values) Then
                values = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                sections(section) = values
            End If
            values(key) = value
            Save(sections)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Removes one key when present. Unrelated sections keep their original order
    ''' and no file is rewritten when the key is already absent.
    ''' </summary>
    Friend Sub DeleteKey(section As String, key As String)
        SyncLock _ioLock
            Dim sections = Load()
            If sections Is Nothing Then Return
            Dim values As Dictionary(Of String, String) = Nothing
            If sections.TryGetValue(section, values) AndAlso values.Remove(key) Then Save(sections)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Removes one complete section when present. The unchanged file is not
    ''' rewritten when the section is absent.
    ''' </summary>
    Friend Sub DeleteSection(section As String)
        SyncLock _ioLock
            Dim sections = Load()
            If sections Is Nothing Then Return
            If sections.Remove(section) Then Save(sections)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Replaces one section with <paramref name="values"/> in a single atomic save.
    ''' Pairs whose value contains a line break are skipped, for the same round-trip
    ''' reason as WriteValue.
    ''' </summary>
    Friend Sub WriteSection(section As String, values As IEnumerable(Of KeyValuePair(Of String, String)))
        SyncLock _ioLock
            Dim sections = Load()
            If sections Is Nothing Then Return
            Dim replacement As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each pair In values
                Dim value = If(pair.Value, String.Empty)
                If value.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf}) < 0 Then replacement(pair.Key) = value
            Next
            sections(section) = replacement
            Save(sections)
        End SyncLock
    End Sub

    ' Reads every section of the file. Comments and blank lines are skipped, keys
    ' outside any section are ignored, and a malformed line is safely skipped rather
    ' than failing the whole read. A missing file yields an empty, usable dictionary.
    Private Function Load() As Dictionary(Of String, Dictionary(Of String, String))
        Dim sections As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        If Not File.Exists(_path) Then Return sections

        Dim current As Dictionary(Of String, String) = Nothing
        Dim lines = ReadAllLinesShared(_path)
        If lines Is Nothing Then Return Nothing
        For Each line In lines
            Dim trimmed = line.Trim()
            If trimmed.Length = 0 OrElse trimmed.StartsWith(";"c) OrElse trimmed.StartsWith("#"c) Then Continue For

            If trimmed.StartsWith("["c) AndAlso trimmed.EndsWith("]"c) Then
                Dim sectionName = trimmed.Substring(1, trimmed.Length - 2).Trim()
                If Not sections.TryGetValue(sectionName, current) Then
                    current = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    sections(sectionName) = current
                End If
            ElseIf current IsNot Nothing Then
                Dim equals = trimmed.IndexOf("="c)
                If equals > 0 Then
                    Dim key = trimmed.Substring(0, equals).Trim()
                    Dim value = trimmed.Substring(equals + 1).Trim()
                    current(key) = value
                End If
            End If
        Next

        Return sections
    End Function

    ' Writes the data to a temporary sibling of the target and then replaces the
    ' target in one rename, so the file on disk is always either the old complete
    ' version or the new complete version, never a partial write.
    Private Sub Save(data As Dictionary(Of String, Dictionary(Of String, String)))
        Dim text As New StringBuilder()
        For Each section In data
            text.Append("["c).Append(section.Key).AppendLine("]")
            For Each pair In section.Value
                text.Append(pair.Key).Append("="c).AppendLine(pair.Value)
            Next
            text.AppendLine()
        Next
        WriteAtomic(_path, text.ToString())
    End Sub

    ' Reads the file through a share mode that tolerates other handles, and waits
    ' briefly instead of failing when a transient handle (an AV scan or the search
    ' indexer) still blocks it.
    Private Shared Function ReadAllLinesShared(filePath As String) As String()
        For attempt = 1 To RetryAttempts
            Try
                Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Using reader As New StreamReader(stream)
                        Return reader.ReadToEnd().Replace(vbCrLf, vbLf).Split(ControlChars.Lf, StringSplitOptions.None)
                    End Using
                End Using
            Catch ex As IOException
                Thread.Sleep(RetryDelayMs)
            End Try
        Next
        Return Nothing
    End Function

    ' Replaces filePath as the SINGLE final step, through a temporary sibling, so the
    ' target only ever exists as a complete file.
    Private Shared Sub WriteAtomic(filePath As String, contents As String)
        Dim folder = Path.GetDirectoryName(filePath)
        If Not String.IsNullOrEmpty(folder) Then Directory.CreateDirectory(folder)

        ' A Guid-unique temp name so two writers can never collide on the temp file.
        Dim tempPath = filePath & "." & Guid.NewGuid().ToString("N") & ".tmp"
        File.WriteAllText(tempPath, contents)

        For attempt = 1 To RetryAttempts
            Try
                ' An atomic same-volume replace.
                If File.Exists(filePath) Then File.Replace(tempPath, filePath, Nothing) Else File.Move(tempPath, filePath)
                SweepStaleTemporaries(filePath)
                Return
            Catch ex As IOException
                Thread.Sleep(RetryDelayMs)
            Catch ex As UnauthorizedAccessException
                Thread.Sleep(RetryDelayMs)
            End Try
        Next

        ' Every attempt failed; never leak the temp file.
        Try
            If File.Exists(tempPath) Then File.Delete(tempPath)
        Catch
        End Try
    End Sub

    ' Removes orphan "<name>.<guid>.tmp" siblings left when a save was killed before
    ' its rename. Only files older than a minute are removed, so a save still in
    ' flight by another process (its temp is seconds old) is never disturbed.
    Private Shared Sub SweepStaleTemporaries(filePath As String)
        Try
            Dim folder = Path.GetDirectoryName(filePath)
            If String.IsNullOrEmpty(folder) Then Return
            Dim threshold = DateTime.UtcNow.AddMinutes(-1)
            For Each candidate In Directory.GetFiles(folder, Path.GetFileName(filePath) & ".*.tmp")
                Try
                    If File.GetLastWriteTimeUtc(candidate) < threshold Then File.Delete(candidate)
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub

End Class
