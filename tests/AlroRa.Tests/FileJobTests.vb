Imports System.IO
Imports System.IO.Compression
Imports Xunit

''' <summary>Finding files and folders in the index, and looking inside documents.</summary>
Public Class FileJobTests

    <Fact>
    Public Sub TypingANameListsTheFilesAndFoldersHoldingIt()
        Bar.Open(Sub(window)
                     Bar.FeedDisk(CType(Bar.Field(window, "_index"), FileIndex))
                     Bar.Type(window, "report")
                     Assert.Equal({"Reports", "report.pdf", "report1.doc", "report12.doc"}, Bar.Rows(window))
                     Assert.Equal("Showing 4 matches", Bar.Status(window))
                     Bar.Pick(window, "report.pdf")
                     Assert.StartsWith("C:\Users\me\report.pdf   ·   Enter", Bar.Status(window))
                 End Sub)
    End Sub

    <Fact>
    Public Sub APatternOrATypeListsTheFilesItFits()
        Bar.Open(Sub(window)
                     Bar.FeedDisk(CType(Bar.Field(window, "_index"), FileIndex))
                     Bar.Type(window, "*.pst")
                     Assert.Equal({"mail.pst", "old.pst"}, Bar.Rows(window))
                     Bar.Type(window, "ext:pdf, doc")
                     Assert.Equal({"report.pdf", "report1.doc", "report12.doc"}, Bar.Rows(window))
                 End Sub)
    End Sub

    <Fact>
    Public Sub TypingAFolderPathListsWhatItHolds()
        Bar.Open(Sub(window)
                     Bar.FeedDisk(CType(Bar.Field(window, "_index"), FileIndex))
                     Bar.Type(window, "C:\Users\me\")
                     Assert.Equal({"Reports", "mail.pst", "report.pdf", "report1.doc", "report12.doc"}, Bar.Rows(window))
                     Bar.Type(window, "C:\Program Files cal")
                     Assert.Equal({"Calsarex"}, Bar.Rows(window))
                     Bar.Type(window, "C:\Users\you\")
                     Assert.Empty(Bar.Rows(window))
                     Assert.Equal("That folder is not in the index.", Bar.Status(window))
                 End Sub)
    End Sub

    <Fact>
    Public Sub TextFindsThePlainAndOfficeDocumentsHoldingThePhrase()
        Bar.Open(Sub(window)
                     File.WriteAllText(Path.Combine(Bar.Desktop, "notes.txt"), "Remember the   quarzel" & vbLf & "plinth meeting.")
                     File.WriteAllText(Path.Combine(Bar.Desktop, "other.txt"), "quarzel alone")
                     Using archive = ZipFile.Open(Path.Combine(Bar.Desktop, "minutes.docx"), ZipArchiveMode.Create)
                         Using writer As New StreamWriter(archive.CreateEntry("word/document.xml").Open())
                             writer.Write("<w:document><w:body><w:p><w:r><w:t>Quarzel</w:t></w:r><w:r><w:t xml:space=""preserve""> plinth</w:t></w:r></w:p></w:body></w:document>")
                         End Using
                     End Using
                     Bar.Type(window, "text: ""quarzel plinth""")
                     ' Documents is the whole home folder under Mono, so this pass looks inside up to 25,000 files.
                     Assert.True(Stand.Pump(Function() Bar.Rows(window).Any(), 120000))
                     Assert.Equal({"minutes.docx", "notes.txt"}, Bar.Rows(window).OrderBy(Function(name) name).ToArray())
                     ' With a name first, the files it lists are looked inside (none of them is on this disk).
                     ' The status is not read: under Mono a late progress line can replace the final one.
                     Bar.FeedDisk(CType(Bar.Field(window, "_index"), FileIndex))
                     Bar.Type(window, "report content:quarzel")
                     Assert.True(Stand.Pump(Function() Not Bar.Rows(window).Any(), 15000))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ADocumentReachedThroughTwoFoldersIsSearchedAndCountedOnce()
        ' Under Mono Documents is the home folder, so Downloads is reached through both.
        Dim downloads = Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads")).FullName
        File.WriteAllText(Path.Combine(downloads, "plan.txt"), "the plinth budget")
        Try
            Bar.Open(Sub(window)
                         Dim before = DocumentsSearched(window, "plinth budget")
                         File.WriteAllText(Path.Combine(downloads, "spare.txt"), "")
                         Assert.Equal(before + 1, DocumentsSearched(window, "plinth budg"))
                     End Sub)
        Finally
            Directory.Delete(downloads, True)
        End Try
    End Sub

    ''' <summary>
    ''' Looks inside documents for the phrase, found in plan.txt alone; how many documents the pass
    ''' looked inside. Its count is read once the list holds the find, from the closing line or
    ''' (under Mono, where it can come after and replace that line) its last progress line.
    ''' </summary>
    Private Shared Function DocumentsSearched(window As SearchWindow, phrase As String) As Integer
        Bar.Type(window, "")
        Bar.Type(window, "text:" & phrase)
        Dim shown As Text.RegularExpressions.Match = Nothing
        Assert.True(Stand.Pump(Function()
                                   shown = Text.RegularExpressions.Regex.Match(Bar.Status(window), "of ([\d,]+) (documents|files)")
                                   Return shown.Success AndAlso Bar.Rows(window).SequenceEqual({"plan.txt"})
                               End Function, 120000))
        Return Integer.Parse(shown.Groups(1).Value.Replace(",", ""))
    End Function

End Class
