Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Threading
Imports Xunit

''' <summary>The rules the jobs rest on: how the index matches names and paths, and how documents are read.</summary>
Public Class RuleTests

    ''' <summary>
    ''' Keeps the hits in the order Search returned them, so Assert.Equal below checks their order
    ''' as well as their names.
    ''' </summary>
    Private Shared Function Names(hits As List(Of FileIndex.Hit)) As String()
        Return hits.Select(Function(hit) hit.Name).ToArray()
    End Function

    <Fact>
    Public Sub WildcardsMatchWholeNamesAndAShorterQueryLooksAgainAtEveryName()
        Dim index As New FileIndex()
        Bar.FeedDisk(index)
        ' The ? stands for exactly one character and the pattern must cover the whole name, so
        ' report1.doc fits while report12.doc, with two characters there, does not.
        Assert.Equal({"report1.doc"}, Names(index.Search("report?.doc")))
        ' Case is ignored. Only the folder Reports fits, because report.pdf and the .doc files
        ' lack the trailing s.
        Assert.Equal({"Reports"}, Names(index.Search("REPORTS*")))
        ' Even readme, which has no dot, fits *.*.
        Assert.Contains("readme", Names(index.Search("*.*")))
        ' Without wildcards the query is a part of the name: report1 fits report1.doc and
        ' report12.doc.
        Assert.Equal({"report1.doc", "report12.doc"}, Names(index.Search("report1")))
        ' Coming after the narrower report1, the shorter report still finds all four, so each
        ' search looks at every name again rather than at the last results.
        Assert.Equal(4, index.Search("report").Count)
        ' The second argument caps the number of hits, here at 2 of the 4.
        Assert.Equal(2, index.Search("report", 2).Count)
    End Sub

    <Fact>
    Public Sub PathsResolveThroughTheirParentsAndAnUnknownOneIsSaidSo()
        Dim index As New FileIndex()
        Bar.FeedDisk(index)
        ' Parent 199 is never fed, so this record has no known folder above it.
        Bar.Feed(index, {200, 199, "orphan.txt"})
        ' A folder path, a space, then a pattern searches only that folder; the doubled backslash
        ' after the drive still resolves.
        Assert.Equal({"mail.pst"}, Names(index.Search("C:\\Users\me\ *.pst")))
        ' A trailing backslash lists what the folder holds, and FullPath is built by walking the
        ' parents up to the root.
        Assert.Equal({"C:\Users\me\Reports\old.pst"}, index.Search("C:\Users\me\Reports\").Select(Function(hit) hit.FullPath))
        ' A record whose parent is unknown is shown directly under the drive root.
        Assert.Equal("C:\orphan.txt", index.Search("orphan")(0).FullPath)
        ' An orphan does not count as an unresolved path; only a typed folder missing from the
        ' index sets the flag, and that search returns nothing.
        Assert.False(index.PathUnresolved)
        Assert.Empty(index.Search("C:\Users\nobody\mail"))
        Assert.True(index.PathUnresolved)
    End Sub

    <Fact>
    Public Sub EachKindOfDocumentGivesUpItsText()
        Dim folder = Directory.CreateDirectory(Path.Combine(Stand.DataFolder, "documents")).FullName
        Try
            Dim book = Path.Combine(folder, "book.xlsx")
            Using archive = ZipFile.Open(book, ZipArchiveMode.Create)
                Using writer As New StreamWriter(archive.CreateEntry("xl/sharedStrings.xml").Open())
                    ' The &amp; entity must come back as a plain & for the phrase at 297 to match.
                    writer.Write("<sst><si><t>Due &amp; payable</t></si><si><t>next</t></si></sst>")
                End Using
            End Using
            Dim pdf = Path.Combine(folder, "scan.pdf")
            Using data As New MemoryStream()
                ' leaveOpen is True so that data can still be read once disposing the
                ' DeflateStream has flushed it.
                Using deflate As New DeflateStream(data, CompressionMode.Compress, True)
                    Dim page = Encoding.ASCII.GetBytes("BT (Quarterly) Tj (tot\(al\)) Tj ET")
                    deflate.Write(page, 0, page.Length)
                End Using
                Dim head = Encoding.ASCII.GetBytes("%PDF-1.4" & vbLf & "1 0 obj << /Filter /FlateDecode >> stream" & vbCrLf)
                ' DeflateStream writes raw deflate, so the two bytes added ahead of it give the
                ' stream the zlib header a FlateDecode stream carries.
                File.WriteAllBytes(pdf, head.Concat({CByte(&H78), CByte(&H9C)}).Concat(data.ToArray()).Concat(Encoding.ASCII.GetBytes(vbLf & "endstream")).ToArray())
            End Using
            Dim legacy = Path.Combine(folder, "old.doc")
            ' Two leading bytes, then the text as UTF-16LE.
            File.WriteAllBytes(legacy, {CByte(&HD0), CByte(&HCF)}.Concat(Encoding.Unicode.GetBytes("Signed Lease")).ToArray())
            Dim found = Function(file As String, phrase As String) ContentScan.Contains(file, ContentScan.Prepare(phrase), CancellationToken.None)
            Assert.True(found(book, "due & PAYABLE"))
            ' Text in separate cells matches as if a space lay between them, but it is never run
            ' together (299).
            Assert.True(found(book, "payable next"))
            Assert.False(found(book, "payablenext"))
            Assert.True(found(pdf, "quarterly tot(al)"))
            Assert.True(found(legacy, "signed lease"))
            ' A phrase of only spaces never matches.
            Assert.False(found(legacy, "   "))
            Assert.False(ContentScan.CanSearch(Path.Combine(folder, "archive.zip")))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
