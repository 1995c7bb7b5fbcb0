Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Collections.Generic

''' <summary>A small, thread safe INI store: every operation loads the file, alters one key, and saves it again atomically.</summary>
''' <remarks>Another program, such as a sync client, can read a settings file mid write, so writes happen to a temporary file first and then move into the final place.</remarks>
Friend NotInheritable Class IniFile

    ' The retries for a locked file, and the pause kept between each.
    Private Const RetryAttempts As Integer = 6
    ''' <summary>
    ''' Six tries 40 ms apart cap the wait on a locked file at about a quarter of a second.
    ''' </summary>
    Private Const RetryDelayMs As Integer = 40

    ' Every reader and writer in the process goes through this lock, so no update is lost.
    Private Shared ReadOnly _ioLock As New Object()

    ' The file path this store reads and writes.
    Private ReadOnly _path As String

    Friend Sub New(filePath As String)
        If String.IsNullOrWhiteSpace(filePath) Then Throw New ArgumentException("An INI file path is required.", NameOf(filePath))
        _path = filePath
    End Sub

    ' The path this store was opened on.
    Friend ReadOnly Property FilePath As String
        Get
            Return _path
        End Get
    End Property

    ' True once the file exists.
    Friend Function Exists() As Boolean
        Return File.Exists(_path)
    End Function

    ' The value of one key of the section, or the default when either is absent.
    Friend Function ReadValue(section As String, key As String, Optional defaultValue As String = "") As String
        ' The lock is Shared, so it orders every IniFile in this process, whatever its path. It
        ' does not order other processes.
        SyncLock _ioLock
            Dim data = Load()
            Dim entries As Dictionary(Of String, String) = Nothing
            If data.TryGetValue(section, entries) Then
                Dim value As String = Nothing
                If entries.TryGetValue(key, value) Then Return value
            End If
            Return defaultValue
        End SyncLock
    End Function

    ' One value stored against one key in the section.
    ' A value addressed by the key is overwritten, but the rest of the store is left alone.
    Friend Sub WriteValue(section As String, key As String, value As String)
        If value Is Nothing Then value = String.Empty
        ' A line break would split the value across lines, and the remainder would be read back as
        ' a new key or section.
        If value.IndexOfAny({ControlChars.Cr, ControlChars.Lf}) >= 0 Then Throw New ArgumentException("INI values cannot contain line breaks.", NameOf(value))
        SyncLock _ioLock
            Dim data = Load()
            Dim entries As Dictionary(Of String, String) = Nothing
            If Not data.TryGetValue(section, entries) Then
                entries = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                data(section) = entries
            End If
            entries(key) = value
            Save(data)
        End SyncLock
    End Sub

    ' One key of the section is removed; the file is saved only if the key was there.
    Friend Sub DeleteKey(section As String, key As String)
        SyncLock _ioLock
            Dim data = Load()
            Dim entries As Dictionary(Of String, String) = Nothing
            ' A missing section or key is not an error, and the file is left untouched.
            If data.TryGetValue(section, entries) AndAlso entries.Remove(key) Then Save(data)
        End SyncLock
    End Sub

    ' Removes one section with all its keys.
    Friend Sub DeleteSection(section As String)
        SyncLock _ioLock
            Dim data = Load()
            If data.Remove(section) Then Save(data)
        End SyncLock
    End Sub

    ' Replaces one section by new values at once; values with line breaks are skipped.
    Friend Sub WriteSection(section As String, values As IEnumerable(Of KeyValuePair(Of String, String)))
        SyncLock _ioLock
            Dim data = Load()
            Dim entries As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each pair In values
                Dim value = If(pair.Value, String.Empty)
                ' Unlike WriteValue, this drops a value with a line break instead of throwing. Any
                ' key not in values is gone from the section.
                If value.IndexOfAny({ControlChars.Cr, ControlChars.Lf}) < 0 Then entries(pair.Key) = value
            Next
            data(section) = entries
            Save(data)
        End SyncLock
    End Sub

    ' Reads the file into a dictionary of sections, every section into a dictionary of keys.
    Private Function Load() As Dictionary(Of String, Dictionary(Of String, String))
        Dim data As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        ' A missing file reads as empty, so the first write creates it.
        If Not File.Exists(_path) Then Return data

        Dim current As Dictionary(Of String, String) = Nothing
        For Each raw In ReadAllLinesShared(_path)
            Dim line = raw.Trim()
            ' Comment lines are not kept, so a save rewrites the file without them.
            If line.Length = 0 OrElse line.StartsWith(";"c) OrElse line.StartsWith("#"c) Then Continue For

            If line.StartsWith("["c) AndAlso line.EndsWith("]"c) Then
                Dim name = line.Substring(1, line.Length - 2).Trim()
                If Not data.TryGetValue(name, current) Then
                    current = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    data(name) = current
                End If
            ElseIf current IsNot Nothing Then
                ' Keys before the first section are ignored. A line with no "=", or one that
                ' starts with "=", is skipped, and a repeated key keeps its last value.
                Dim split = line.IndexOf("="c)
                If split > 0 Then
                    Dim key = line.Substring(0, split).Trim()
                    ' Values are trimmed, so leading or trailing spaces do not survive a round
                    ' trip.
                    Dim value = line.Substring(split + 1).Trim()
                    current(key) = value
                End If
            End If
        Next
        Return data
    End Function

    ' Writes every section with its keys back to the file.
    Private Sub Save(data As Dictionary(Of String, Dictionary(Of String, String)))
        Dim text As New StringBuilder()
        For Each section In data
            text.Append("["c).Append(section.Key).AppendLine("]")
            For Each entry In section.Value
                text.Append(entry.Key).Append("="c).AppendLine(entry.Value)
            Next
            text.AppendLine()
        Next
        WriteAtomic(_path, text.ToString())
    End Sub

    ' The lines, read with shared read and write access so the lock is brief.
    Private Shared Function ReadAllLinesShared(filePath As String) As String()
        For attempt As Integer = 1 To RetryAttempts
            Try
                Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using reader As New StreamReader(stream)
                    ' Splitting on LF after folding CRLF handles both line endings; a stray CR is
                    ' removed by the Trim in Load.
                    Return reader.ReadToEnd().Replace(vbCrLf, vbLf).Split(ChrW(10))
                End Using
                End Using
            Catch ex As IOException
                If attempt = RetryAttempts Then Throw
                Thread.Sleep(RetryDelayMs)
            End Try
        Next
        ' When every attempt fails, the last error is thrown, so this is not reached.
        Return Array.Empty(Of String)()
    End Function

    ' Contents are first put to a unique temporary file, then moved into place in one step.
    Private Shared Sub WriteAtomic(filePath As String, contents As String)
        Dim folder As String = Path.GetDirectoryName(filePath)
        If Not String.IsNullOrEmpty(folder) Then Directory.CreateDirectory(folder)

        ' A unique name, so no two writers share a temporary file.
        Dim temporary As String = filePath & "." & Guid.NewGuid().ToString("N") & ".tmp"
        ' The temporary file sits beside the target, so the move stays on one volume and replaces
        ' the file in one step.
        File.WriteAllText(temporary, contents)

        For attempt As Integer = 1 To RetryAttempts
            Try
                ' Overwrite is allowed because the target normally exists. Both an I/O error and
                ' access denied are retried.
                If File.Exists(filePath) Then File.Replace(temporary, filePath, Nothing) Else File.Move(temporary, filePath)
                SweepStaleTemporaries(filePath)
                Return
            Catch ex As IOException
                Thread.Sleep(RetryDelayMs)
            Catch ex As UnauthorizedAccessException
                Thread.Sleep(RetryDelayMs)
            End Try
        Next

        ' The move never succeeded, so the temporary file is removed.
        Try
            If File.Exists(temporary) Then File.Delete(temporary)
        Catch ex As Exception

        End Try
        Throw New IOException("The INI file could not be replaced: " & filePath)
    End Sub

    ''' <summary>
    ''' Deletes temporary files more than a minute old, left behind by a writer that stopped between writing its temporary file and moving it into the final place.
    ''' </summary>
    Private Shared Sub SweepStaleTemporaries(filePath As String)
        Try
            Dim folder As String = Path.GetDirectoryName(filePath)
            If String.IsNullOrEmpty(folder) Then Return
            ' The one-minute cutoff spares a fresh temporary file that another writer is still
            ' about to move.
            Dim cutoff As DateTime = DateTime.UtcNow.AddMinutes(-1)
            ' The pattern "name.*.tmp" matches only temporaries of this target, such as "a.ini.<32
            ' hex digits>.tmp".
            For Each stale In Directory.GetFiles(folder, Path.GetFileName(filePath) & ".*.tmp")
                Try
                    If File.GetLastWriteTimeUtc(stale) < cutoff Then File.Delete(stale)
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub

End Class
