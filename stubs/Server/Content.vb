' Stand-in for the files the shop's servers and the download sites publish (version files, the
' software database, alert marker, installers, lifecycle pages, front pages). A request for
' https://host/path is answered from the first file found of:
'   <data folder>/www/host/path      (a test's own answer for this one address)
'   <data folder>/www/<file name>    (a test's own answer for every address ending in that name)
'   www/host/path                    (the stand-in's own answer)
' where an empty path or one ending in "/" means index.html. Two marks in a small file are filled
' in at each request: a file holding only "{program}" is answered with the tools stand-in program
' (Tools.exe, copied beside Server.exe; it records its run under the name it was saved as), and
' "{size:host/path}" becomes the byte count of what this server answers for that address, so the
' software database and the published installer sizes always match the installers served.
Imports System.IO
Imports System.Text

Module Content

    Friend Function Handle(context As Net.HttpListenerContext, host As String, path As String) As Boolean
        Dim body = Answer(host, Uri.UnescapeDataString(path))
        If body Is Nothing Then Return False
        Program.Send(context, body, ContentType(path))
        Return True
    End Function

    ''' <summary>The file that answers host/path, or Nothing.</summary>
    Friend Function Find(host As String, path As String) As String
        If path = "" OrElse path.EndsWith("/") Then path &= "index.html"
        Dim name = IO.Path.GetFileName(path)
        For Each candidate In {IO.Path.Combine(Program.DataFolder, "www", host, path),
                               IO.Path.Combine(Program.DataFolder, "www", name),
                               IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "www", host, path)}
            If File.Exists(candidate) Then Return candidate
        Next
        Return Nothing
    End Function

    ''' <summary>What this server answers for host/path, marks filled in; Nothing when no file does.</summary>
    Friend Function Answer(host As String, path As String) As Byte()
        Dim found = Find(host, path)
        If found Is Nothing Then Return Nothing
        Dim bytes = File.ReadAllBytes(found)
        If bytes.Length > 64 * 1024 Then Return bytes
        Dim text = Encoding.UTF8.GetString(bytes)
        If text.Trim() = "{program}" Then
            Return File.ReadAllBytes(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tools.exe"))
        End If
        If Not text.Contains("{size:") Then Return bytes
        Return Encoding.UTF8.GetBytes(RegularExpressions.Regex.Replace(text, "\{size:([^/}]+)/([^}]*)\}",
            Function(m) If(Answer(m.Groups(1).Value, m.Groups(2).Value), New Byte() {}).Length.ToString()))
    End Function

    Private Function ContentType(path As String) As String
        Select Case IO.Path.GetExtension(path).ToLowerInvariant()
            Case ".txt", ".ini" : Return "text/plain; charset=utf-8"
            Case ".htm", ".html", "" : Return If(path.Contains("lifecycle/products/"), "text/markdown; charset=utf-8", "text/html; charset=utf-8")
            Case Else : Return "application/octet-stream"
        End Select
    End Function

End Module
