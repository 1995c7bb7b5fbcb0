' Searches a file's contents for a phrase. It first maps the file's extension to a document kind,
' then pulls out text in a way that suits that kind. Plain text is read with a bounded reader, and
' zip-based office and OpenDocument packages have selected parts stripped of markup. PDF streams
' are inflated and their parenthesised literals collected, while older binaries get a case-folded
' byte scan. Extracted text is normalised and compared case-insensitively with a phrase that
' callers must first pass through Prepare, so both sides share the same whitespace collapsing. PDF
' falls back to the byte scan on a miss, and the package, PDF and raw scans check the cancellation
' token between units of work.
Imports System.IO
Imports System.IO.Compression
Imports System.Text

''' <summary>Decides whether a file's contents contain a search phrase. Apart from delivering the
''' supported formats' text it attempts nothing complicated: bounded reads, no regexes, and a normalised
''' form so whitespace runs never hide a match.</summary>
Friend NotInheritable Class ContentScan

    ''' <summary>Files larger than this are skipped and judged on name alone.</summary>
    Friend Const MaxBytes As Long = 32L * 1024 * 1024

    ''' <summary>
    ''' Cap on extracted characters (or inflated bytes) kept per file. It is checked only after each
    ''' chunk, entry or stream is added, so the text can run past it by up to one such unit.
    ''' </summary>
    Private Const MaxText As Integer = 8000000
    ''' <summary>
    ''' Extensions whose bytes are read directly as text.
    ''' </summary>
    Private Shared ReadOnly PlainTypes As String() = {".txt", ".log", ".csv", ".tsv", ".md", ".xml", ".json", ".ini", ".inf",
                                                      ".cfg", ".conf", ".htm", ".html", ".css", ".js", ".vb", ".cs",
                                                      ".ps1", ".bat", ".cmd", ".reg", ".sql", ".yml", ".yaml", ".srt", ".eml"}
    ''' <summary>
    ''' Tag names, as Breaks produces them (a closing tag keeps its '/'), that insert a space. Every
    ''' other tag vanishes without a separator, so a word split across several formatting runs stays
    ''' joined.
    ''' </summary>
    Private Shared ReadOnly BreakTags As String() = {"/w:p", "/w:tr", "/w:tc", "w:br", "w:tab", "/a:p", "/a:tr",
                                                     "/si", "/row", "/c", "/is", "/t"}

    ''' <summary>
    ''' Decides how Contains extracts text; Unsupported means contents are never searched.
    ''' </summary>
    Private Enum DocumentKind
        Unsupported
        Plain
        Word
        Excel
        Slides
        OpenDoc
        Package
        Pdf
        Legacy
    End Enum

    Private Shared Function KindFor(filePath As String) As DocumentKind
        Dim ext As String
        Try
            ' GetExtension returns an empty string for a name with no dot, which falls through to
            ' Unsupported. An invalid path or Nothing throws here instead, and the Catch maps that
            ' to Unsupported too.
            ext = System.IO.Path.GetExtension(filePath).ToLowerInvariant()
        Catch
            Return DocumentKind.Unsupported
        End Try

        If Array.IndexOf(PlainTypes, ext) >= 0 Then Return DocumentKind.Plain
        Select Case ext
            Case ".docx", ".docm", ".dotx", ".dotm", ".docb"
                Return DocumentKind.Word
            Case ".xlsx", ".xlsm", ".xltx", ".xltm", ".xlam"
                Return DocumentKind.Excel
            Case ".pptx", ".pptm", ".potx", ".potm", ".ppsx", ".ppsm", ".ppam", ".sldx"
                Return DocumentKind.Slides
            Case ".odt", ".ods", ".odp", ".odg", ".ott", ".ots", ".otp"
                Return DocumentKind.OpenDoc
            Case ".vsdx", ".vsdm", ".vstx", ".vssx", ".xlsb", ".thmx", ".epub"
                Return DocumentKind.Package
            Case ".pdf"
                Return DocumentKind.Pdf
            Case ".doc", ".xls", ".ppt", ".pps", ".rtf", ".wpd", ".msg", ".pub",
                 ".vsd", ".mdb", ".accdb", ".one", ".wps"
                Return DocumentKind.Legacy
            Case Else
                Return DocumentKind.Unsupported
        End Select
    End Function

    ''' <summary>Whether the file's contents can be searched at all.</summary>
    Friend Shared Function CanSearch(filePath As String) As Boolean
        Return KindFor(filePath) <> DocumentKind.Unsupported
    End Function

    ''' <summary>Normalises the phrase once, before a pass over the tree.</summary>
    Friend Shared Function Prepare(query As String) As String
        Return Normalise(If(query, String.Empty))
    End Function

    ''' <summary>Whether the file contains the normalised phrase.</summary>
    Friend Shared Function Contains(filePath As String, needle As String, token As System.Threading.CancellationToken) As Boolean
        ' The needle is expected to come from Prepare. A blank or all-whitespace query normalises
        ' to empty and matches nothing rather than everything.
        If needle.Length = 0 Then Return False
        Dim kind As DocumentKind = KindFor(filePath)
        If kind = DocumentKind.Unsupported Then Return False
        Try
            Dim info As New FileInfo(filePath)
            ' Zero-length and oversized files are rejected before any read, which also bounds
            ' File.ReadAllBytes in TextOfPdf.
            If Not info.Exists OrElse info.Length = 0 OrElse info.Length > MaxBytes Then Return False

            Select Case kind
                Case DocumentKind.Legacy
                    Return RawContains(filePath, needle, token)
                Case DocumentKind.Plain
                    Return Holds(TextOfPlain(filePath), needle)
                Case DocumentKind.Pdf
                    ' A miss in the extracted text falls back to a direct pass over the raw bytes.
                    If Holds(TextOfPdf(filePath, token), needle) Then Return True
                    Return RawContains(filePath, needle, token)
                Case DocumentKind.Word, DocumentKind.Excel, DocumentKind.Slides, DocumentKind.OpenDoc, DocumentKind.Package
                    Return Holds(TextOfPackage(filePath, kind, token), needle)
                Case Else
                    Return False
            End Select
        Catch
            ' Any I/O, access or archive-format failure is reported as no match rather than
            ' surfacing to the caller.
            Return False
        End Try
    End Function

    Private Shared Function Holds(body As String, needle As String) As Boolean
        If body.Length = 0 Then Return False
        ' Only the body is normalised here; the needle must already be normalised or a double
        ' space in it would never match.
        Return Normalise(body).IndexOf(needle, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Private Shared Function Normalise(body As String) As String
        ' Collapses each whitespace run to one space and drops leading and trailing whitespace.
        ' For example, "  a \t\n b  " skips the leading run because the builder is empty, emits
        ' "a", one space for " \t\n ", "b", then one trailing space that Trim removes, giving "a
        ' b".
        Dim builder As New StringBuilder(body.Length)
        Dim white As Boolean = False
        For Each ch As Char In body
            If Char.IsWhiteSpace(ch) Then
                If Not white AndAlso builder.Length > 0 Then builder.Append(" "c)
                white = True
            Else
                builder.Append(ch)
                white = False
            End If
        Next
        Return builder.ToString().Trim()
    End Function

    Private Shared Function TextOfPlain(filePath As String) As String
        ' The final True lets a byte-order mark override the UTF-8 default, so UTF-16 text files
        ' with a BOM are read correctly.
        Using reader As New StreamReader(filePath, Encoding.UTF8, True)
            Dim builder As New StringBuilder()
            ' VB array bounds are inclusive, so this holds 65,536 chars per read.
            Dim chunk(65535) As Char
            Do
                Dim read As Integer = reader.Read(chunk, 0, chunk.Length)
                If read <= 0 Then Exit Do
                builder.Append(chunk, 0, read)
                If builder.Length >= MaxText Then Exit Do
            Loop
            Return builder.ToString()
        End Using
    End Function

    Private Shared Function TextOfPackage(filePath As String, kind As DocumentKind,
                                          token As System.Threading.CancellationToken) As String
        Dim builder As New StringBuilder()
        Using archive As ZipArchive = ZipFile.OpenRead(filePath)
            For Each entry As ZipArchiveEntry In archive.Entries
                ' On cancellation the text gathered so far is returned and still searched by the
                ' caller.
                If token.IsCancellationRequested Then Exit For
                ' Length is the uncompressed size, so parts that would expand past MaxBytes are
                ' skipped without opening them.
                If entry.Length <= 0 OrElse entry.Length > MaxBytes Then Continue For
                If Not IsWanted(entry.FullName, kind) Then Continue For

                If entry.FullName.EndsWith(".bin", StringComparison.OrdinalIgnoreCase) Then
                    Using stream As Stream = entry.Open()
                        Using data As New MemoryStream()
                            stream.CopyTo(data)
                            ' Binary parts are decoded whole as UTF-16, and the trailing space
                            ' keeps their text from fusing with the next part.
                            builder.Append(Encoding.Unicode.GetString(data.ToArray()))
                            builder.Append(" "c)
                        End Using
                    End Using
                Else
                    Using reader As New StreamReader(entry.Open(), Encoding.UTF8)
                        StripMarkup(builder, reader.ReadToEnd())
                    End Using
                End If
                If builder.Length > MaxText Then Exit For
            Next
        End Using
        Return builder.ToString()
    End Function

    Private Shared Function IsWanted(part As String, kind As DocumentKind) As Boolean
        ' Part names are lower-cased once so the ordinal prefix tests below are case-insensitive.
        Dim name As String = part.ToLowerInvariant()
        Select Case kind
            Case DocumentKind.Word
                ' Word text lives in the main body plus header, footer, footnote, endnote and
                ' comment parts. Relationship and style parts are never read.
                Return name = "word/document.xml" OrElse name.StartsWith("word/header", StringComparison.Ordinal) OrElse
                       name.StartsWith("word/footer", StringComparison.Ordinal) OrElse name.StartsWith("word/footnotes", StringComparison.Ordinal) OrElse
                       name.StartsWith("word/endnotes", StringComparison.Ordinal) OrElse name.StartsWith("word/comments", StringComparison.Ordinal)
            Case DocumentKind.Excel
                Return name = "xl/sharedstrings.xml" OrElse name.StartsWith("xl/worksheets/sheet", StringComparison.Ordinal) OrElse
                       name.StartsWith("xl/charts/", StringComparison.Ordinal) OrElse name.StartsWith("xl/comments", StringComparison.Ordinal) OrElse
                       name.StartsWith("xl/threadedcomments/", StringComparison.Ordinal)
            Case DocumentKind.Slides
                Return name.StartsWith("ppt/slides/slide", StringComparison.Ordinal) OrElse name.StartsWith("ppt/notesslides/", StringComparison.Ordinal) OrElse
                       name.StartsWith("ppt/comments/", StringComparison.Ordinal)
            Case DocumentKind.OpenDoc
                ' OpenDocument packages keep their text in these three fixed root-level parts.
                Return name = "content.xml" OrElse name = "styles.xml" OrElse name = "meta.xml"
            Case DocumentKind.Package
                ' Generic packages have no known layout, so every XML, XHTML, HTML or binary part
                ' is taken.
                Return name.EndsWith(".xml", StringComparison.Ordinal) OrElse name.EndsWith(".bin", StringComparison.Ordinal) OrElse
                       name.EndsWith(".xhtml", StringComparison.Ordinal) OrElse name.EndsWith(".html", StringComparison.Ordinal)
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>Removes markup, turning the boundaries between paragraphs, table cells and rows into separators.</summary>
    Private Shared Sub StripMarkup(builder As StringBuilder, markup As String)
        Dim index As Integer = 0
        While index < markup.Length
            Dim ch As Char = markup(index)
            If ch = "<"c Then
                ' An unterminated tag ends stripping entirely, discarding the rest of the markup.
                Dim closing As Integer = markup.IndexOf(">"c, index + 1)
                If closing < 0 Then Exit While
                If Breaks(markup, index + 1, closing) Then builder.Append(" "c)
                index = closing + 1
            ElseIf ch = "&"c Then
                Dim semi As Integer = markup.IndexOf(";"c, index + 1)
                ' An entity is decoded only when its ';' lies at most 10 chars after the '&', i.e.
                ' a name of up to 9 chars. A longer gap or no ';' keeps the '&' as a literal
                ' character.
                If semi > 0 AndAlso semi - index <= 10 Then
                    builder.Append(Entity(markup.Substring(index + 1, semi - index - 1)))
                    index = semi + 1
                Else
                    builder.Append(ch)
                    index += 1
                End If
            Else
                builder.Append(ch)
                index += 1
            End If
        End While
    End Sub

    Private Shared Function Breaks(markup As String, first As Integer, closing As Integer) As Boolean
        ' Index first is just after '<'.
        Dim name As Integer = If(markup(first) = "/"c, first + 1, first)
        ' The name runs from just after '<' (keeping a closing tag's own '/') to the next whitespace
        ' or '/', so "<w:br/>" yields "w:br" and "</w:p>" yields "/w:p".
        While name < closing AndAlso Not Char.IsWhiteSpace(markup(name)) AndAlso markup(name) <> "/"c
            name += 1
        End While
        Dim tag As String = markup.Substring(first, name - first)
        Return Array.IndexOf(BreakTags, tag) >= 0
    End Function

    Private Shared Function Entity(name As String) As String
        Select Case name
            Case "amp" : Return "&"
            Case "lt" : Return "<"
            Case "gt" : Return ">"
            Case "quot" : Return """"
            Case "apos" : Return "'"
            Case "nbsp" : Return " "
        End Select
        ' Numeric references: "#65" parses as decimal and "#x41" as hex, each giving "A". Values
        ' outside 1 to 65535 or unparsable digits fall through to a space.
        If name.StartsWith("#", StringComparison.Ordinal) Then
            Try
                Dim code As Integer
                If name.Length > 2 AndAlso (name(1) = "x"c OrElse name(1) = "X"c) Then
                    code = Convert.ToInt32(name.Substring(2), 16)
                Else
                    code = Integer.Parse(name.Substring(1), Globalization.CultureInfo.InvariantCulture)
                End If
                If code > 0 AndAlso code < 65536 Then Return ChrW(code)
            Catch
            End Try
        End If
        ' Unknown named entities become a space so neighbouring words are not joined.
        Return " "
    End Function

    Private Shared Function TextOfPdf(filePath As String, token As System.Threading.CancellationToken) As String
        ' The whole file is loaded at once; Contains has already limited it to MaxBytes.
        Dim raw() As Byte = File.ReadAllBytes(filePath)
        Dim builder As New StringBuilder()
        Dim open() As Byte = Encoding.ASCII.GetBytes("stream")
        Dim close() As Byte = Encoding.ASCII.GetBytes("endstream")
        Dim position As Integer = 0
        Do While position < raw.Length
            If token.IsCancellationRequested Then Exit Do
            Dim start As Integer = IndexOfBytes(raw, open, position, raw.Length)
            If start < 0 Then Exit Do
            Dim from As Integer = start + open.Length
            ' The stream keyword is followed by CR LF or a lone LF before the data; these checks
            ' skip either form.
            If from < raw.Length AndAlso raw(from) = 13 Then from += 1
            If from < raw.Length AndAlso raw(from) = 10 Then from += 1
            Dim finish As Integer = IndexOfBytes(raw, close, from, raw.Length)
            ' A stream with no matching endstream stops the scan; literals already gathered are
            ' kept.
            If finish < 0 Then Exit Do
            AppendLiterals(builder, Inflate(raw, from, finish - from))
            ' Resuming after endstream prevents the "stream" inside "endstream" from being taken
            ' as a new opening.
            position = finish + close.Length
            If builder.Length > MaxText Then Exit Do
        Loop
        Return builder.ToString()
    End Function

    ''' <summary>Decompresses a flate stream; a stream that does not inflate is read as it stands.</summary>
    Private Shared Function Inflate(raw() As Byte, offset As Integer, count As Integer) As String
        If count <= 0 Then Return String.Empty
        Try
            ' DeflateStream reads raw deflate data only, so when the first byte is &H78 the two
            ' leading header bytes are skipped.
            Dim skip As Integer = If(count > 2 AndAlso raw(offset) = &H78, 2, 0)
            Using data As New MemoryStream(raw, offset + skip, count - skip)
                Using deflate As New DeflateStream(data, CompressionMode.Decompress)
                    Using inflated As New MemoryStream()
                        Dim chunk(81919) As Byte
                        Do
                            ' Output is capped at MaxText bytes overall. Once the cap is reached
                            ' wanted becomes zero and reading stops, so a small stream that
                            ' expands hugely cannot grow without limit.
                            Dim wanted As Integer = Math.Min(chunk.Length, MaxText - CInt(inflated.Length))
                            If wanted <= 0 Then Exit Do
                            Dim read As Integer = deflate.Read(chunk, 0, wanted)
                            If read <= 0 Then Exit Do
                            inflated.Write(chunk, 0, read)
                        Loop
                        Return Encoding.GetEncoding(28591).GetString(inflated.ToArray())
                    End Using
                End Using
            End Using
        Catch
            ' A failure at any point discards partial output and returns the original range, so
            ' uncompressed content streams still get their literals collected.
            Return Encoding.GetEncoding(28591).GetString(raw, offset, count)
        End Try
    End Function

    ''' <summary>
    ''' Keeps only text inside parentheses, tracking nesting depth, and drops operators outside. For
    ''' example, "(Hel(lo)) Tj" gives "Hel(lo) ": the outer pair is removed and ends with a space,
    ''' while the inner pair stays as text.
    ''' </summary>
    Private Shared Sub AppendLiterals(builder As StringBuilder, content As String)
        Dim depth As Integer = 0
        Dim index As Integer = 0
        While index < content.Length
            Dim ch As Char = content(index)
            ' Backslash escapes count only inside a literal; \n, \r and \t become spaces and any
            ' other escaped char is kept as itself, e.g. "\(" gives "(".
            If depth > 0 AndAlso ch = "\"c AndAlso index + 1 < content.Length Then
                Dim escaped As Char = content(index + 1)
                Select Case escaped
                    Case "n"c, "r"c, "t"c : builder.Append(" "c)
                    Case Else : builder.Append(escaped)
                End Select
                index += 2
            Else
                If ch = "("c Then
                    depth += 1
                    If depth = 1 Then
                        index += 1
                        Continue While
                    End If
                ElseIf ch = ")"c Then
                    depth -= 1
                    ' A stray ')' at depth zero is clamped back to zero, so an unbalanced string
                    ' cannot push depth negative and swallow later text.
                    If depth <= 0 Then
                        depth = 0
                        builder.Append(" "c)
                        index += 1
                        Continue While
                    End If
                End If
                If depth > 0 Then builder.Append(ch)
                index += 1
            End If
        End While
    End Sub

    Private Shared Function IndexOfBytes(haystack() As Byte, needle() As Byte, from As Integer, limit As Integer) As Integer
        ' Last start that still leaves room for the whole needle. With a 10-byte haystack and a
        ' 3-byte needle it is 7, so starts 0 to 7 are tried. A needle longer than the range makes
        ' last negative, the loop never runs, and -1 is returned.
        Dim last As Integer = Math.Min(limit, haystack.Length) - needle.Length
        For position As Integer = Math.Max(0, from) To last
            Dim match As Integer = 0
            While match < needle.Length AndAlso haystack(position + match) = needle(match)
                match += 1
            End While
            If match = needle.Length Then Return position
        Next
        Return -1
    End Function

    ''' <summary>A straight, case-folded search of the raw file. It is never the whole answer - compressed or
    ''' encoded formats hide their text - but it catches legacy binaries and the occasional text that a
    ''' structured extraction missed. The same folding is applied to haystack and phrase alike, so the search
    ''' behaves the way the others do.</summary>
    Private Shared Function RawContains(filePath As String, needle As String, token As System.Threading.CancellationToken) As Boolean
        ' Both ASCII and UTF-16 forms of the upper-cased phrase are searched, since older binaries
        ' may store text either way.
        Dim phrase As String = needle.ToUpperInvariant()
        Dim ascii() As Byte = Encoding.ASCII.GetBytes(phrase)
        Dim unicode() As Byte = Encoding.Unicode.GetBytes(phrase)
        If ascii.Length = 0 Then Return False

        Const Window As Integer = 1024 * 1024
        Dim mostNeedle As Integer = Math.Max(ascii.Length, unicode.Length)
        ' Room for one full read plus the carried tail. With a 3-char phrase the ASCII form is 3
        ' bytes and the UTF-16 form 6, so 6 bytes carry over and each later read of 1 MiB at
        ' offset 6 fits exactly.
        Dim buffer(Window + mostNeedle - 1) As Byte
        Dim filled As Integer = 0

        Using stream As FileStream = File.OpenRead(filePath)
            Do
                If token.IsCancellationRequested Then Return False
                Dim read As Integer = stream.Read(buffer, filled, Window)
                If read <= 0 Then Exit Do
                Dim available As Integer = filled + read
                ' Folding runs before each search. Carried-over bytes are folded again, which
                ' leaves them unchanged.
                Fold(buffer, available)
                If IndexOfBytes(buffer, ascii, 0, available) >= 0 Then Return True
                If IndexOfBytes(buffer, unicode, 0, available) >= 0 Then Return True
                ' Keeping the last mostNeedle bytes at the front lets a phrase split across two
                ' reads be found in the next pass.
                filled = Math.Min(mostNeedle, available)
                Array.Copy(buffer, available - filled, buffer, 0, filled)
            Loop
        End Using
        Return False
    End Function

    Private Shared Sub Fold(buffer() As Byte, available As Integer)
        For index As Integer = 0 To available - 1
            Dim ch As Byte = buffer(index)
            ' Only ASCII a to z are raised. In UTF-16 little-endian text the letter's low byte is
            ' folded the same way, so both needle forms match case-insensitively for ASCII
            ' letters.
            If ch >= 97 AndAlso ch <= 122 Then buffer(index) = CByte(ch - 32)
        Next
    End Sub

End Class
