Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Safety net that confirms a finished download is real before it is trusted.
'''
''' A downloaded installer is examined on disk before it is run, so a broken
''' download is reported to the user instead of being launched. The checks are
''' intentionally cheap: they confirm the file exists, is not empty, is the size
''' the server reported, and - when the file is an .exe or .msi installer - that it
''' really is a program file rather than an HTML error page the server returned in
''' its place.
''' </summary>
Friend Module DownloadVerifier

    ''' <summary>The outcome of verifying a finished download.</summary>
    Friend Enum VerifyResult
        ''' <summary>The download checks out.</summary>
        Ok
        ''' <summary>The file does not exist.</summary>
        Missing
        ''' <summary>The file exists but is empty.</summary>
        Empty
        ''' <summary>The file is not the size the server said it would be.</summary>
        WrongSize
        ''' <summary>The file is not a program file (an HTML error page, say).</summary>
        NotAProgram
        ''' <summary>The file does not match its published checksum.</summary>
        HashMismatch
    End Enum

    ''' <summary>Returns the user-facing explanation for a failed verification.</summary>
    Friend Function Describe(result As VerifyResult) As String
        Select Case result
            Case VerifyResult.Missing
                Return "The download did not finish — nothing was saved."
            Case VerifyResult.Empty
                Return "The download finished but the file is empty."
            Case VerifyResult.WrongSize
                Return "The download is not the size the server said it would be, so it is incomplete."
            Case VerifyResult.NotAProgram
                Return "The download is not a program file. The server may have sent an error page instead."
            Case VerifyResult.HashMismatch
                Return "The download does not match its published checksum."
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the uppercase hex SHA-256 of <paramref name="filePath"/>, or an empty
    ''' string when the file cannot be read. Streaming keeps memory flat for large
    ''' installers.
    ''' </summary>
    Friend Function FileHash(filePath As String) As String
        Try
            Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read), sha As SHA256 = SHA256.Create()
                Return BitConverter.ToString(sha.ComputeHash(stream)).Replace("-", "")
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>Confirms the file at <paramref name="savePath"/> is the size the server said it would be.</summary>
    Friend Function Verify(savePath As String, expectedSize As Long) As VerifyResult
        If String.IsNullOrWhiteSpace(savePath) OrElse Not File.Exists(savePath) Then
            Return VerifyResult.Missing
        End If
        Dim actualSize As Long
        Try
            actualSize = New FileInfo(savePath).Length
        Catch ex As Exception
            Return VerifyResult.Missing
        End Try
        If actualSize = 0 Then Return VerifyResult.Empty
        If expectedSize > 0 AndAlso actualSize <> expectedSize Then Return VerifyResult.WrongSize

        ' Only the installer formats need a magic-bytes check; a zip or other content
        ' the server sent deliberately is identified by size alone.
        Dim ext = Path.GetExtension(savePath)
        If ext.Equals(".exe", StringComparison.OrdinalIgnoreCase) OrElse
           ext.Equals(".msi", StringComparison.OrdinalIgnoreCase) Then
            If Not LooksLikeProgram(savePath, ext) Then Return VerifyResult.NotAProgram
        End If
        Return VerifyResult.Ok
    End Function

    ''' <summary>
    ''' Confirms the download is intact and untampered: it checks the size, then — when
    ''' the server published one — the SHA-256 checksum. <paramref name="expectedSha256"/>
    ''' is the hex checksum from the update server; a blank value skips the hash check,
    ''' so callers stay working while the release workflow is still publishing checksums.
    ''' </summary>
    Friend Function Verify(savePath As String, expectedSize As Long, expectedSha256 As String) As VerifyResult
        Dim result = Verify(savePath, expectedSize)
        If result <> VerifyResult.Ok Then Return result

        If String.IsNullOrWhiteSpace(expectedSha256) Then Return VerifyResult.Ok
        Dim actual = FileHash(savePath)
        If actual.Length = 0 Then Return VerifyResult.HashMismatch
        If actual.Equals(expectedSha256.Trim(), StringComparison.OrdinalIgnoreCase) Then Return VerifyResult.Ok
        Return VerifyResult.HashMismatch
    End Function

    ''' <summary>
    ''' Confirms an installer file really is a program file. A real Windows program
    ''' begins with the "MZ" signature; a .msi (an OLE compound file) begins with its
    ''' own eight-byte header. An HTML error page fails both.
    ''' </summary>
    Private Function LooksLikeProgram(path As String, extension As String) As Boolean
        Try
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim header = New Byte(7) {}
                Dim read = stream.Read(header, 0, header.Length)
                If read < 2 Then Return False
                If extension.Equals(".msi", StringComparison.OrdinalIgnoreCase) Then
                    Dim oleSignature = New Byte() {&HD0, &HCF, &H11, &HE0, &HA1, &HB1, &H1A, &HE1}
                    If read < oleSignature.Length Then Return False
                    For i = 0 To oleSignature.Length - 1
                        If header(i) <> oleSignature(i) Then Return False
                    Next
                    Return True
                End If
                Return header(0) = &H4D AndAlso header(1) = &H5A
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
