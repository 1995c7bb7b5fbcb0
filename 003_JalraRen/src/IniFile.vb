' Reads and writes a simple INI file by loading the whole file into case-insensitive dictionaries
' of sections and keys, changing them in memory and writing everything back. Every public read or
' write runs under one lock shared by all instances, so load-modify-save cycles in this process do
' not interleave. Reads open the file with sharing and retry while it is locked; writes go to a
' temporary file that then replaces the target, also with retries. Comments, blank lines and
' entries before the first section are dropped on the next save.
Imports System.IO
Imports System.Text

Friend NotInheritable Class IniFile

    Private Const RetryAttempts As Integer = 6
    Private Const RetryDelayMs As Integer = 40

    Private ReadOnly _path As String
    ''' <summary>
    ''' Shared rather than per instance, because different instances may point at the same file.
    ''' </summary>
    Private Shared ReadOnly _ioLock As New Object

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

    Friend Function ReadValue(section As String, key As String, Optional defaultValue As String = "") As String
        SyncLock _ioLock
            Dim data As Dictionary(Of String, Dictionary(Of String, String)) = Nothing
            Try
                data = Load()
            Catch ex As IOException
                ' A file still locked after every attempt reads as the default; only writes fail.
                Return defaultValue
            End Try
            Dim sectionData As Dictionary(Of String, String) = Nothing
            If data.TryGetValue(section, sectionData) Then
                Dim value As String = Nothing
                If sectionData.TryGetValue(key, value) Then Return value
            End If
            Return defaultValue
        End SyncLock
    End Function

    Friend Sub WriteValue(section As String, key As String, value As String)
        If value Is Nothing Then value = String.Empty
        ' Save writes one key=value per line, so a break would split the value into a separate
        ' line that Load reads as another entry or drops.
        If value.IndexOfAny({ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Throw New ArgumentException("INI values cannot contain line breaks.", NameOf(value))
        End If

        SyncLock _ioLock
            ' Unlike ReadValue, an IOException from Load propagates here, so a locked file makes
            ' the write fail rather than overwrite data it could not read.
            Dim data As Dictionary(Of String, Dictionary(Of String, String)) = Load()
            Dim sectionData As Dictionary(Of String, String) = Nothing
            If Not data.TryGetValue(section, sectionData) Then
                sectionData = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                data(section) = sectionData
            End If
            sectionData(key) = value
            Save(data)
        End SyncLock
    End Sub

    Friend Sub WriteValues(section As String, values As IEnumerable(Of KeyValuePair(Of String, String)))
        If values Is Nothing Then Return

        SyncLock _ioLock
            Dim data As Dictionary(Of String, Dictionary(Of String, String)) = Load()
            Dim sectionData As Dictionary(Of String, String) = Nothing
            If Not data.TryGetValue(section, sectionData) Then
                sectionData = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                data(section) = sectionData
            End If

            ' An empty sequence skips Save. A line break in a later pair throws before Save, so
            ' earlier pairs of the same call are not written either.
            Dim changed As Boolean = False
            For Each pair As KeyValuePair(Of String, String) In values
                Dim value As String = If(pair.Value, String.Empty)
                If value.IndexOfAny({ControlChars.Cr, ControlChars.Lf}) >= 0 Then
                    Throw New ArgumentException("INI values cannot contain line breaks.", NameOf(values))
                End If
                sectionData(pair.Key) = value
                changed = True
            Next

            If changed Then Save(data)
        End SyncLock
    End Sub

    Friend Sub DeleteKey(section As String, key As String)
        SyncLock _ioLock
            Dim data As Dictionary(Of String, Dictionary(Of String, String)) = Load()
            Dim sectionData As Dictionary(Of String, String) = Nothing
            ' Save runs only when the key existed, so deleting a missing key leaves the file
            ' untouched.
            If data.TryGetValue(section, sectionData) AndAlso sectionData.Remove(key) Then
                Save(data)
            End If
        End SyncLock
    End Sub

    Private Function Load() As Dictionary(Of String, Dictionary(Of String, String))
        Dim data As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        If Not File.Exists(_path) Then Return data

        Dim currentSection As Dictionary(Of String, String) = Nothing
        For Each rawLine As String In ReadAllLinesShared(_path)
            Dim line As String = rawLine.Trim()
            If line.Length = 0 OrElse line.StartsWith(";"c) OrElse line.StartsWith("#"c) Then Continue For

            If line.StartsWith("["c) AndAlso line.EndsWith("]"c) Then
                Dim sectionName As String = line.Substring(1, line.Length - 2).Trim()
                ' A repeated section header merges into the existing section; for a repeated key
                ' the last line wins.
                If Not data.TryGetValue(sectionName, currentSection) Then
                    currentSection = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    data(sectionName) = currentSection
                End If
                Continue For
            End If

            If currentSection Is Nothing Then Continue For
            Dim separatorIndex As Integer = line.IndexOf("="c)
            ' Index 0 means an empty key, as in "=x", and -1 means no '=' at all; both lines are
            ' skipped. Only the first '=' splits, so "a=b=c" gives key a and value b=c.
            If separatorIndex <= 0 Then Continue For
            Dim entryKey As String = line.Substring(0, separatorIndex).Trim()
            Dim entryValue As String = line.Substring(separatorIndex + 1).Trim()
            currentSection(entryKey) = entryValue
        Next

        Return data
    End Function

    Private Sub Save(data As Dictionary(Of String, Dictionary(Of String, String)))
        Dim builder As New StringBuilder()
        For Each sectionEntry As KeyValuePair(Of String, Dictionary(Of String, String)) In data
            builder.Append("["c).Append(sectionEntry.Key).AppendLine("]")
            For Each valueEntry As KeyValuePair(Of String, String) In sectionEntry.Value
                builder.Append(valueEntry.Key).Append("="c).AppendLine(valueEntry.Value)
            Next
            builder.AppendLine()
        Next

        WriteAtomic(_path, builder.ToString())
    End Sub

    Private Shared Function ReadAllLinesShared(filePath As String) As String()
        For attempt As Integer = 1 To RetryAttempts
            Try
                Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Using reader As New StreamReader(stream)
                        ' CRLF is normalised to LF before splitting; a lone CR left over is
                        ' removed by Trim in Load.
                        Return reader.ReadToEnd().Replace(vbCrLf, vbLf).Split({ControlChars.Lf}, StringSplitOptions.None)
                    End Using
                End Using
            Catch ex As IOException When attempt < RetryAttempts OrElse Not File.Exists(filePath)
                System.Threading.Thread.Sleep(RetryDelayMs)
            End Try
        Next
        ' When the file is gone after six attempts, about 240 ms of waiting in all, it reads as
        ' having no lines. Any other failure on the last attempt is thrown: ReadValue gives its
        ' default, and a write fails before it can save.
        Return Array.Empty(Of String)()
    End Function

    Private Shared Sub WriteAtomic(filePath As String, contents As String)
        Dim folder As String = Path.GetDirectoryName(filePath)
        If Not String.IsNullOrEmpty(folder) Then Directory.CreateDirectory(folder)

        ' The temporary file sits beside the target, named as the target path plus a random GUID
        ' and .tmp, so concurrent writers never share it.
        Dim tempPath As String = filePath & "." & Guid.NewGuid().ToString("N") & ".tmp"
        File.WriteAllText(tempPath, contents)
        For attempt As Integer = 1 To RetryAttempts
            Try
                ' Replace is used when the target exists and Move when it does not, since
                ' File.Replace needs an existing destination.
                If File.Exists(filePath) Then File.Replace(tempPath, filePath, Nothing) Else File.Move(tempPath, filePath)
                Return
            Catch ex As IOException
                System.Threading.Thread.Sleep(RetryDelayMs)
            End Try
        Next

        ' After every attempt fails the temporary file is removed so it is not left behind, and
        ' the failure is reported as an IOException.
        Try
            If File.Exists(tempPath) Then File.Delete(tempPath)
        Catch ex As Exception
        End Try
        Throw New IOException("The INI file could not be replaced: " & filePath)
    End Sub

End Class
