Imports System.ComponentModel
Imports System.Buffer
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO

''' <summary>
''' Builds an in-memory index of every file on every local NTFS volume by reading
''' the MFT records directly through <c>FSCTL_ENUM_USN_DATA</c>. It needs no service,
''' no driver and no on-disk database. The file names live in one large character
''' buffer; each file keeps only a small entry pointing into that buffer, so even
''' millions of files fit in a few tens of megabytes of memory.
''' </summary>
''' <remarks>
''' The index holds file and folder names only, never content. Reading the MFT is a
''' raw volume read and requires administrator rights.
''' </remarks>
Friend NotInheritable Class FileIndex

    '*** The Win32 foundation: opening the volume, reading from it, and closing it.
    <DllImport("kernel32.dll", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Shared Function CreateFileW(lpFileName As String,
                                         dwDesiredAccess As UInteger,
                                         dwShareMode As UInteger,
                                         lpSecurityAttributes As IntPtr,
                                         dwCreationDisposition As UInteger,
                                         dwFlagsAndAttributes As UInteger,
                                         hTemplateFile As IntPtr) As IntPtr
    End Function

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function DeviceIoControl(hDevice As IntPtr,
                                             dwIoControlCode As UInteger,
                                             lpInBuffer() As Byte,
                                             nInBufferSize As Integer,
                                             lpOutBuffer() As Byte,
                                             nOutBufferSize As Integer,
                                             ByRef lpBytesReturned As Integer,
                                             lpOverlapped As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function CloseHandle(hObject As IntPtr) As Boolean
    End Function

    '*** The control code that enumerates the file table, the access and share flags for
    '*** opening a volume, the error codes that matter, and the attribute bit for folders.
    Private Const FsctlEnumUsnData As UInteger = &H900B3UI
    Private Const GenericRead As UInteger = &H80000000UI
    Private Const FileShareRead As UInteger = &H1UI
    Private Const FileShareWrite As UInteger = &H2UI
    Private Const OpenExisting As UInteger = 3UI
    ''' <summary>
    ''' CreateFileW signals failure with INVALID_HANDLE_VALUE, an all-ones handle, which reads as -1
    ''' once widened to Int64.
    ''' </summary>
    Private Const InvalidHandle As Long = -1L
    Private Const FileAttributeDirectory As UInteger = &H10UI
    Private Const ErrorAccessDenied As Integer = 5
    Private Const ErrorHandleEof As Integer = 38

    ' A reported file or folder: its reference and its parent's reference, with its name
    ' stored in the shared name buffer rather than in the entry itself.
    Private Structure Entry
        ''' <summary>
        ''' FileRef and ParentRef keep only the low 48 bits, the record number. The sequence number
        ''' in the high 16 bits is dropped so that a child's ParentRef equals its folder's FileRef.
        ''' </summary>
        Friend FileRef As ULong
        Friend ParentRef As ULong
        ''' <summary>
        ''' NameStart and NameLength count characters in _names, not bytes.
        ''' </summary>
        Friend NameStart As Integer
        Friend NameLength As Integer
        Friend IsFolder As Boolean
        Friend Volume As Char
    End Structure

    ' A search result handed back to the host.
    Friend Structure Hit
        Friend Name As String
        Friend FullPath As String
        Friend IsFolder As Boolean
    End Structure

    '*** All the entries, addressed by position; the file names packed into a shared buffer;
    '*** and a record of every entry by its volume and reference, so that full paths can be
    '*** rebuilt from parents.
    Private _entries() As Entry = New Entry(1023) {}
    Private _count As Integer
    Private _names() As Char = New Char(65535) {}
    Private _namesUsed As Integer
    ''' <summary>
    ''' Keys come from KeyOf and values are positions in _entries. The map is sized up front to cut
    ''' rehashing during a build.
    ''' </summary>
    Private ReadOnly _byRef As New Dictionary(Of ULong, Integer)(131072)

    '*** Masks that keep a 48-bit reference within a 64-bit key. The map key holds the
    '*** volume's letter in its high bits, so entries of different drives cannot collide.
    Private Const FileRefMask As ULong = &HFFFFFFFFFFFFUL
    ''' <summary>
    ''' Record 5 of the MFT is the root folder of an NTFS volume. A drive path starts its walk here,
    ''' and PathOf stops here.
    ''' </summary>
    Private Const RootRecord As ULong = 5UL

    '*** The previous query and its matched entries, cached so that adding one letter to a
    '*** query scans only those matches instead of the whole index.
    Private _lastQuery As String = String.Empty
    Private _lastMatches As New List(Of Integer)
    Private _lastPlain As Boolean

    ' Whether the last query prefixed a full path that could not be resolved, so the host
    ' can say so instead of silently searching every file of that name.
    Private _pathUnresolved As Boolean

    ''' <summary>
    ''' Worked example: volume "C" (&amp;H43) and reference &amp;H1234 give &amp;H0043000000001234.
    ''' The reference's bits above 48 are cleared first so they cannot spill into the letter.
    ''' </summary>
    Private Shared Function KeyOf(volume As Char, reference As ULong) As ULong
        Return (reference And FileRefMask) Or (CULng(AscW(volume)) << 48)
    End Function

    ' True when the token really is elevated; a failed check counts as not elevated.
    Friend Shared Function IsElevated() As Boolean
        Try
            Using identity As WindowsIdentity = WindowsIdentity.GetCurrent()
                Return (New WindowsPrincipal(identity)).IsInRole(WindowsBuiltInRole.Administrator)
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' The number of indexed files and folders.
    Friend ReadOnly Property Count As Integer
        Get
            Return _count
        End Get
    End Property

    '*** Building the index.

    ''' <summary>
    ''' Indexes every fixed NTFS volume. Each volume is read on its own and skipped if it
    ''' fails, so one unreadable drive does not lose the rest of the index.
    ''' </summary>
    Friend Sub BuildAll(Optional token As CancellationToken = Nothing)
        For Each drive As DriveInfo In DriveInfo.GetDrives()
            ' Cancellation is checked per drive and rethrown below, ahead of the general catch, so
            ' it stops the whole build instead of skipping one drive.
            token.ThrowIfCancellationRequested()
            Try
                If drive.DriveType <> DriveType.Fixed Then Continue For
                If Not drive.IsReady Then Continue For
                If Not String.Equals(drive.DriveFormat, "NTFS", StringComparison.OrdinalIgnoreCase) Then Continue For
                ' Name is like "C:\", so its first character is the letter. Records are appended
                ' to whatever the index already holds.
                BuildVolume(drive.Name(0), token)
            Catch ex As OperationCanceledException
                Throw
            Catch ex As Exception
                ' A drive that cannot be opened this pass is simply left out of the index.
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Reads the MFT of one NTFS volume through FSCTL_ENUM_USN_DATA, collecting every file
    ''' name and its parent reference. The entries are stored here without full paths;
    ''' the paths are rebuilt from the parents when they are needed.
    ''' </summary>
    Friend Sub BuildVolume(letter As Char, Optional token As CancellationToken = Nothing)
        Dim drive As Char = Char.ToUpperInvariant(letter)
        ' The \\.\C: form opens the volume itself rather than a file on it.
        Dim device As String = "\\.\" & drive & ":"

        '*** Opening a raw volume needs administrator rights.
        Dim handle As IntPtr = CreateFileW(device, GenericRead, FileShareRead Or FileShareWrite,
                                           IntPtr.Zero, OpenExisting, 0UI, IntPtr.Zero)
        ' Access denied gets its own exception type so it can be told apart from other open
        ' failures.
        If handle.ToInt64() = InvalidHandle Then
            Dim errCode As Integer = Marshal.GetLastWin32Error()
            If errCode = ErrorAccessDenied Then
                Throw New UnauthorizedAccessException("Reading the file table on " & drive & ": requires administrator rights.")
            End If
            Throw New Win32Exception(errCode)
        End If

        ' From here on the handle is closed in Finally, whether the loop ends, fails or is
        ' cancelled.
        Try
            ' A generous buffer of file records is pulled on every call, not one record,
            ' which keeps the number of system calls small even on a very large drive.
            Dim buffer(1024 * 1024 - 1) As Byte

            ' Requests below: StartFileReferenceNumber = 0, LowUsn = 0, HighUsn = every USN.
            Dim input(23) As Byte
            ' The input is MFT_ENUM_DATA_V0: StartFileReferenceNumber at 0, LowUsn at 8, HighUsn
            ' at 16, 24 bytes in all. Only the start reference changes between calls.
            BlockCopy(BitConverter.GetBytes(0L), 0, input, 8, 8)
            BlockCopy(BitConverter.GetBytes(Long.MaxValue), 0, input, 16, 8)
            Dim nextLow As ULong = 0UL
            Do
                token.ThrowIfCancellationRequested()

                ' Each call should resume where the previous one stopped.
                BlockCopy(BitConverter.GetBytes(nextLow), 0, input, 0, 8)
                Dim returned As Integer = 0
                If Not DeviceIoControl(handle, FsctlEnumUsnData,
                                        input, input.Length, buffer, buffer.Length,
                                        returned, IntPtr.Zero) Then
                    Dim errCode As Integer = Marshal.GetLastWin32Error()
                    ' ERROR_HANDLE_EOF is the expected end of the enumeration.
                    If errCode = ErrorHandleEof Then Exit Do
                    Throw New Win32Exception(errCode)
                End If

                ' The first eight bytes hold the reference to resume from. The rest is a packed list of records.
                If returned <= 8 Then Exit Do
                ' This value is written into the next call's start reference before the records
                ' after it are parsed.
                nextLow = BitConverter.ToUInt64(buffer, 0)
                ReadRecords(buffer, 8, returned, drive)
            Loop
        Finally
            CloseHandle(handle)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the records pulled by one pass of the enumeration. Only version-2 records
    ''' are kept: version 3 carries a full 128-bit reference that does not fit the fixed
    ''' width of this index.
    ''' </summary>
    Private Sub ReadRecords(raw() As Byte, start As Integer, available As Integer, letter As Char)
        Dim cursor As Integer = start
        ' 60 bytes is the fixed part of USN_RECORD_V2, up to where the name begins. A tail shorter
        ' than that is not read.
        While cursor + 60 <= available
            ' Field offsets follow USN_RECORD_V2: length at 0, major version at 4, file reference
            ' at 8, parent at 16, attributes at 52, name length in bytes at 56, name offset at 58.
            Dim recordLength As Integer = CInt(BitConverter.ToUInt32(raw, cursor))
            ' A zero length would never advance the cursor, and an overlong one would read past
            ' the reply, so either ends this batch.
            If recordLength <= 0 OrElse cursor + recordLength > available Then Exit While

            If BitConverter.ToUInt16(raw, cursor + 4) = 2 Then
                Dim fileRef As ULong = BitConverter.ToUInt64(raw, cursor + 8)
                Dim parentRef As ULong = BitConverter.ToUInt64(raw, cursor + 16)
                Dim attributes As UInteger = BitConverter.ToUInt32(raw, cursor + 52)
                Dim nameLength As Integer = BitConverter.ToUInt16(raw, cursor + 56)
                Dim nameOffset As Integer = BitConverter.ToUInt16(raw, cursor + 58)
                ' A record with an empty name, or with a name that runs past the reply, is
                ' skipped. The cursor still moves on by recordLength.
                If nameLength > 0 AndAlso cursor + nameOffset + nameLength <= available Then

                    ' Each entry holds a 48-bit reference for lookups, while the name
                    ' itself is copied into a shared text buffer so many millions of entries
                    ' do not each carry a separate name string.
                    Dim nameChars As Integer = nameLength \ 2
                    ' Both buffers grow before anything is written, so the copy and the entry
                    ' stores stay in range.
                    EnsureNameRoom(nameChars)
                    EnsureEntryRoom()
                    ' BlockCopy offsets are in bytes, hence _namesUsed * 2 for a Char array.
                    BlockCopy(raw, cursor + nameOffset, _names, _namesUsed * 2, nameLength)

                    _entries(_count).FileRef = fileRef And FileRefMask
                    _entries(_count).ParentRef = parentRef And FileRefMask
                    _entries(_count).NameStart = _namesUsed
                    _entries(_count).NameLength = nameChars
                    _entries(_count).IsFolder = (attributes And FileAttributeDirectory) <> 0UI
                    _entries(_count).Volume = letter
                    ' If the same reference appears again on the same volume, the key points at
                    ' the newest entry. The older entry stays in _entries.
                    _byRef(KeyOf(letter, fileRef)) = _count
                    _namesUsed += nameChars
                    _count += 1
                End If
            End If
            cursor += recordLength
        End While
    End Sub

    Private Sub EnsureEntryRoom()
        If _count < _entries.Length Then Return
        ' Doubling keeps growth amortised: 1024 entries become 2048, then 4096.
        Array.Resize(_entries, _entries.Length * 2)
    End Sub

    Private Sub EnsureNameRoom(chars As Integer)
        If _namesUsed + chars <= _names.Length Then Return
        Dim size As Integer = _names.Length
        ' Doubling repeats until the request fits. With 65536 characters, 65530 used and 10
        ' wanted, the buffer grows once, to 131072.
        While _namesUsed + chars > size
            size *= 2
        End While
        Array.Resize(_names, size)
    End Sub

    ' Whether the last search prefixed a full path it could not resolve.
    Friend ReadOnly Property PathUnresolved As Boolean
        Get
            Return _pathUnresolved
        End Get
    End Property

    ' Whether the query opens with a drive path, the form that resolves a folder by its
    ' ancestor chain rather than by searching every name.
    Private Shared Function LooksLikePath(query As String) As Boolean
        Dim path As String = query.Trim().Trim(""""c)
        ' Only the form "X:\" counts here; a bare "X:" does not.
        Return path.Length >= 3 AndAlso Char.IsLetter(path(0)) AndAlso path(1) = ":"c AndAlso path(2) = "\"c
    End Function

    ''' <summary>
    ''' Returns at most <paramref name="limit"/> entries whose name matches the query. A
    ''' query without a wildcard is a quick substring test over each name, so the search
    ''' is one sweep of plain comparisons rather than a match against a pattern; queries
    ''' with glob characters go through the glob matcher.
    ''' </summary>
    Friend Function Search(query As String, Optional limit As Integer = 200) As List(Of Hit)
        Dim hits As New List(Of Hit)
        ' An empty query also resets the keystroke cache, so the next query starts with a full
        ' scan.
        If String.IsNullOrWhiteSpace(query) Then
            _pathUnresolved = False
            _lastQuery = String.Empty
            _lastPlain = False
            _lastMatches.Clear()
            Return hits
        End If

        ' A query that is an existing folder path lists that folder immediately; it is
        ' neither a substring test against every name nor a glob pattern.
        Dim listing As List(Of Integer) = Nothing
        ' A folder listing clears the cache as well, because its results are not name matches that
        ' the next keystroke could narrow.
        If TryListFolder(query, listing) Then
            _pathUnresolved = False
            _lastQuery = String.Empty
            _lastPlain = False
            _lastMatches.Clear()
            Return BuildHits(listing, limit)
        End If

        ' A query that opens with a drive path but names no existing folder cannot be
        ' searched for: the path prefix is not part of any name.
        _pathUnresolved = LooksLikePath(query)

        ' A query with a wildcard or an "ext:" prefix is matched as patterns; a plain
        ' one is a single substring to find wherever it occurs in a name.
        Dim patterns As List(Of Char()) = ParsePatterns(query)
        Dim plain As Boolean = (patterns Is Nothing)
        ' Names are upper-cased character by character during the comparison, so the needle is
        ' upper-cased once here. It keeps the query's surrounding spaces.
        Dim wanted() As Char = query.ToUpperInvariant().ToCharArray()

        ' Every keystroke re-runs the search, so a plain query that starts exactly as the
        ' last plain one did only needs to test that query's matches again: a longer
        ' needle can only match fewer names. Pattern results are not reused this way.
        Dim extendsCache As Boolean = plain AndAlso _lastPlain AndAlso
            _lastQuery.Length > 0 AndAlso
            query.StartsWith(_lastQuery, StringComparison.OrdinalIgnoreCase)
        Dim matches As New List(Of Integer)
        ' Example: after "rep", typing "repo" tests only the names that held "rep". Removing a
        ' letter fails StartsWith, so the search falls back to a full scan.
        If extendsCache Then
            For Each index As Integer In _lastMatches
                If NameContains(index, wanted) Then matches.Add(index)
            Next
        ElseIf plain Then
            For i As Integer = 0 To _count - 1
                If NameContains(i, wanted) Then matches.Add(i)
            Next
        Else
            For i As Integer = 0 To _count - 1
                If NameMatchesAny(i, patterns) Then matches.Add(i)
            Next
        End If

        ' Remember this query and its matches for the next keystroke.
        _lastQuery = query
        _lastPlain = plain
        _lastMatches = matches

        Return BuildHits(matches, limit)
    End Function

    Private Function BuildHits(matches As List(Of Integer), limit As Integer) As List(Of Hit)
        Dim hits As New List(Of Hit)
        ' Sorting a copy leaves the cached list in index order.
        Dim ordered As New List(Of Integer)(matches)

        ' For a modest result list, folders float to the top and the rest sort by name;
        ' a much larger list is taken as found, because sorting it only to show a few
        ' hundred rows would block the search box.
        If ordered.Count <= 5000 Then
            ' True compares above False, and comparing right to left reverses that, so folders
            ' come first.
            ordered.Sort(Function(left As Integer, right As Integer) As Integer
                             Dim foldersFirst As Integer = _entries(right).IsFolder.CompareTo(_entries(left).IsFolder)
                             If foldersFirst <> 0 Then Return foldersFirst
                             Return String.Compare(TextOf(left), TextOf(right), StringComparison.OrdinalIgnoreCase)
                         End Function)
        End If

        ' A list above 5000 keeps index order, which is the order the volumes and their records
        ' were read in.
        Dim emitted As Integer = Math.Min(limit, ordered.Count)
        For i As Integer = 0 To emitted - 1
            Dim entry As Integer = ordered(i)
            hits.Add(New Hit() With {
                .Name = TextOf(entry),
                .FullPath = PathOf(entry),
                .IsFolder = _entries(entry).IsFolder
            })
        Next
        Return hits
    End Function

    ' When the query names an existing folder of an indexed volume, lists what that folder
    ' holds instead of matching names. A bare drive path lists the drive's root; each
    ' further name descends one folder. After the last folder of the path comes an
    ' optional filter that keeps only the children whose name contains it, so a typed
    ' path drills in as the user types rather than stalling on "no result" while the
    ' folder name is half written.
    Private Function TryListFolder(query As String, ByRef matches As List(Of Integer)) As Boolean
        Dim path As String = query.Trim().Trim(""""c)
        ' Both "C:" and "C:\..." are accepted. A form such as "C:foo" is not treated as a path.
        If path.Length < 2 OrElse path(1) <> ":"c OrElse Not Char.IsLetter(path(0)) Then Return False
        Dim drive As Char = Char.ToUpperInvariant(path(0))
        Dim rest As String = path.Substring(2)
        If rest.Length > 0 AndAlso rest(0) <> "\"c Then Return False

        Dim parentRef As ULong = RootRecord
        Dim segments() As String = rest.Split("\"c)
        ' The text after the last backslash is the filter, never a folder. "C:\Windows\sys" walks
        ' to Windows and filters its children by "sys". A trailing backslash leaves an empty
        ' filter, which lists everything.
        Dim filter As String = segments(segments.Length - 1)
        For depth As Integer = 0 To segments.Length - 2
            Dim segment As String = segments(depth)
            ' Empty segments come from the leading backslash and from doubled ones.
            If segment.Length = 0 Then Continue For
            Dim child As Integer = FindChildFolder(parentRef, drive, segment)
            ' One missing folder along the way abandons the listing, and Search treats the query
            ' as a name search.
            If child < 0 Then Return False
            parentRef = _entries(child).FileRef
        Next

        ' A space in the filter may separate a folder name from a filter. "Program Files x" first
        ' tries folder "Program Files" with filter "x", then folder "Program" with filter "Files
        ' x". The first folder found wins; if none is found, the whole text filters the current
        ' folder.
        Dim break As Integer = filter.LastIndexOf(" "c)
        While break > 0
            Dim asFolders As String = filter.Substring(0, break).TrimEnd()
            Dim asFilter As String = filter.Substring(break + 1).TrimStart()
            If asFolders.Length > 0 AndAlso asFilter.Length > 0 Then
                Dim child As Integer = FindChildFolder(parentRef, drive, asFolders)
                If child >= 0 Then
                    matches = ChildrenOf(_entries(child).FileRef, drive, asFilter)
                    Return True
                End If
            End If
            break = filter.LastIndexOf(" "c, break - 1)
        End While

        matches = ChildrenOf(parentRef, drive, filter)
        Return True
    End Function

    Private Function FindChildFolder(parentRef As ULong, letter As Char, name As String) As Integer
        Dim wanted() As Char = name.ToUpperInvariant().ToCharArray()
        ' This is a linear scan of the whole index, once per path segment.
        For i As Integer = 0 To _count - 1
            If Not _entries(i).IsFolder Then Continue For
            If _entries(i).ParentRef <> parentRef Then Continue For
            If _entries(i).Volume <> letter Then Continue For
            If NameEquals(i, wanted) Then Return i
        Next
        Return -1
    End Function

    Private Function ChildrenOf(folderRef As ULong, letter As Char, filter As String) As List(Of Integer)
        Dim children As New List(Of Integer)
        Dim patterns As List(Of Char()) = Nothing
        Dim wanted() As Char = Nothing
        If filter.Length > 0 Then
            patterns = ParsePatterns(filter)
            ' A filter with a wildcard or "ext:" goes through the glob matcher; any other filter
            ' is a substring test. An empty filter keeps every child.
            If patterns Is Nothing Then wanted = filter.ToUpperInvariant().ToCharArray()
        End If
        For i As Integer = 0 To _count - 1
            If _entries(i).ParentRef <> folderRef Then Continue For
            If _entries(i).Volume <> letter Then Continue For
            If patterns IsNot Nothing Then
                If Not NameMatchesAny(i, patterns) Then Continue For
            ElseIf wanted IsNot Nothing Then
                If Not NameContains(i, wanted) Then Continue For
            End If
            children.Add(i)
        Next
        Return children
    End Function

    Private Function NameEquals(at As Integer, wanted() As Char) As Boolean
        If _entries(at).NameLength <> wanted.Length Then Return False
        Dim offset As Integer = _entries(at).NameStart
        For k As Integer = 0 To wanted.Length - 1
            If Char.ToUpperInvariant(_names(offset + k)) <> wanted(k) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Splits a query into its glob patterns, or returns Nothing when the query is a
    ''' plain substring to be found anywhere in a name. An "ext:" prefix lists one or
    ''' more comma-separated file extensions.
    ''' </summary>
    Private Shared Function ParsePatterns(query As String) As List(Of Char())
        Dim text As String = query.Trim()
        If text.Length = 0 Then Return Nothing
        Dim patterns As New List(Of Char())

        If text.StartsWith("ext:", StringComparison.OrdinalIgnoreCase) Then
            For Each part As String In text.Substring(4).Split(","c)
                Dim extension As String = part.Trim().TrimStart("*"c).TrimStart("."c)
                If extension.Length = 0 Then Continue For
                ' Example: "ext: jpg, .png, *.gif" gives *.JPG, *.PNG and *.GIF. An "ext:" with no
                ' extensions gives an empty list, which matches no name.
                patterns.Add(("*." & extension).ToUpperInvariant().ToCharArray())
            Next
            Return patterns
        End If

        ' A query with a wildcard is a glob pattern, anchored at both ends of the name;
        ' "*.*" matches every name, including those without a dot.
        If text.IndexOf("*"c) >= 0 OrElse text.IndexOf("?"c) >= 0 Then
            ' A literal "*.*" would demand a dot in the name; "*" does not.
            If text = "*.*" Then
                patterns.Add("*".ToCharArray())
            Else
                patterns.Add(text.ToUpperInvariant().ToCharArray())
            End If
            Return patterns
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Glob matching without regular expressions, "*" matching any run of characters and
    ''' "?" any single one. This is the classic wildcard match: advance through both the
    ''' name and the pattern together, and when the pattern stops fitting, rewind to just
    ''' after the last "*" and let it swallow one more character.
    ''' </summary>
    Private Function NameMatchesAny(at As Integer, patterns As List(Of Char())) As Boolean
        For Each pattern As Char() In patterns
            If NameMatchesGlob(at, pattern) Then Return True
        Next
        Return False
    End Function

    Private Function NameMatchesGlob(at As Integer, pattern() As Char) As Boolean
        Dim offset As Integer = _entries(at).NameStart
        Dim length As Integer = _entries(at).NameLength
        Dim patCount As Integer = pattern.Length
        Dim n As Integer = 0
        Dim p As Integer = 0
        Dim starP As Integer = -1
        Dim starN As Integer = 0
        ' Worked example: for "REPORT.TXT" against "*.TXT", the star is recorded and "." fails
        ' against "R". The star then takes one more character each time until n reaches 6, where
        ' ".TXT" fits the rest.
        While n < length
            Dim c As Char = Char.ToUpperInvariant(_names(offset + n))
            ' The pattern is already upper-cased, so only the name character needs converting.
            If p < patCount AndAlso (pattern(p) = "?"c OrElse pattern(p) = c) Then
                n += 1
                p += 1
            ElseIf p < patCount AndAlso pattern(p) = "*"c Then
                starP = p
                starN = n
                p += 1
            ElseIf starP >= 0 Then
                p = starP + 1
                starN += 1
                n = starN
            Else
                Return False
            End If
        End While
        ' Trailing stars match the empty rest of a name, so "REPORT*" matches "REPORT".
        While p < patCount AndAlso pattern(p) = "*"c
            p += 1
        End While
        Return p = patCount
    End Function

    Private Function NameContains(at As Integer, needle() As Char) As Boolean
        Dim wantedLength As Integer = needle.Length
        ' An empty needle matches every name.
        If wantedLength = 0 Then Return True
        Dim length As Integer = _entries(at).NameLength
        If wantedLength > length Then Return False
        Dim offset As Integer = _entries(at).NameStart
        ' lastStart is the last position where the needle still fits. A 10-character name and a
        ' 3-character needle give starts from offset to offset + 7.
        Dim lastStart As Integer = offset + length - wantedLength

        ' Most names fail on their first letter, so compare one character first and let
        ' the common case end there.
        For i As Integer = offset To lastStart
            If Char.ToUpperInvariant(_names(i)) <> needle(0) Then Continue For
            Dim k As Integer = 1
            While k < wantedLength
                If Char.ToUpperInvariant(_names(i + k)) <> needle(k) Then Exit While
                k += 1
            End While
            If k = wantedLength Then Return True
        Next
        Return False
    End Function

    Private Function TextOf(at As Integer) As String
        Return New String(_names, _entries(at).NameStart, _entries(at).NameLength)
    End Function

    ' A hard cap on the chain length, in case the index ever held a parent loop; a real
    ' path nests nowhere near this depth.
    Private Const MaxPathDepth As Integer = 128

    ''' <summary>
    ''' Rebuilds the full path of an entry by climbing its parents until it reaches the
    ''' root record. Parents that were never indexed end the climb early.
    ''' </summary>
    Friend Function PathOf(at As Integer) As String
        Dim segments As New List(Of String)(16)
        Dim current As Integer = at
        Dim steps As Integer = 0
        Dim volume As Char = _entries(at).Volume
        While steps < MaxPathDepth
            Dim entry As Entry = _entries(current)
            ' The climb stops at the root record, or at an entry that is its own parent, which
            ' would otherwise repeat until the depth cap.
            If entry.FileRef = RootRecord OrElse entry.ParentRef = entry.FileRef Then Exit While
            segments.Add(TextOf(current))
            Dim parent As Integer
            ' A parent missing from the index ends the climb. The path then starts at the highest
            ' indexed ancestor, still prefixed with the drive.
            If Not _byRef.TryGetValue(KeyOf(volume, entry.ParentRef), parent) Then Exit While
            current = parent
            steps += 1
        End While
        ' Segments were collected from the entry upward, so reversing gives root-first order, as
        ' in "C:\Docs\a.txt". The root entry itself yields "C:\".
        segments.Reverse()
        Return _entries(at).Volume.ToString() & ":\" & String.Join("\", segments)
    End Function

    ' Drops the contents and returns the buffers to their starting size.
    Friend Sub Release()
        ' New arrays replace the old ones rather than being cleared, so a grown buffer is not
        ' kept.
        _entries = New Entry(1023) {}
        _names = New Char(65535) {}
        _count = 0
        _namesUsed = 0
        _byRef.Clear()
        _lastQuery = String.Empty
        _lastPlain = False
        _pathUnresolved = False
        _lastMatches.Clear()
    End Sub

End Class
