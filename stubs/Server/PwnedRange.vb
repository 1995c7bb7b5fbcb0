' Stand-in for the breached-password range API (https://api.pwnedpasswords.com/range/<5 hex>):
' hashes each password in the list the stand-in holds (www/api.pwnedpasswords.com/passwords.txt,
' "<times seen> <password>" a line; a test's own list in the data folder wins, as for any file)
' with SHA-1 and answers every one whose hash starts with the asked prefix as "SUFFIX:COUNT" lines.
' With "Add-Padding: true" a few random suffixes with count 0 are mixed in, as the API does.
Imports System.Security.Cryptography
Imports System.Text

Module PwnedRange

    Friend Function Handle(context As Net.HttpListenerContext, host As String, path As String) As Boolean
        If host <> "api.pwnedpasswords.com" OrElse Not path.StartsWith("range/") Then Return False
        Dim prefix = path.Substring(6).ToUpperInvariant()
        If Not RegularExpressions.Regex.IsMatch(prefix, "^[0-9A-F]{5}$") Then
            context.Response.StatusCode = 400
            Program.Send(context, Encoding.UTF8.GetBytes("The hash prefix was not in a valid format"), "text/plain")
            Return True
        End If
        Dim lines As New List(Of String)
        Using sha As SHA1 = SHA1.Create()
            For Each entry In Encoding.UTF8.GetString(Content.Answer(host, "passwords.txt")).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts = entry.Split(New Char() {" "c}, 2)
                If parts.Length < 2 OrElse Not Long.TryParse(parts(0), Nothing) Then Continue For
                Dim hash = BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(parts(1)))).Replace("-", "")
                If hash.StartsWith(prefix) Then lines.Add(hash.Substring(5) & ":" & parts(0))
            Next
        End Using
        If context.Request.Headers("Add-Padding") = "true" Then
            Dim random As New Random()
            For i = 1 To random.Next(3, 8)
                Dim suffix = New Byte(17) {}
                random.NextBytes(suffix)
                lines.Insert(random.Next(lines.Count + 1), BitConverter.ToString(suffix).Replace("-", "").Substring(0, 35) & ":0")
            Next
        End If
        Program.Send(context, Encoding.UTF8.GetBytes(String.Join(vbCrLf, lines)), "text/plain")
        Return True
    End Function

End Module
