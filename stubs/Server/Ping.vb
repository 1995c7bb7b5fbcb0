' Stand-in for the maker's usage receiver (https://ping.example/ixrorio/ping.php): takes the signed
' form post the support app sends when it opens, every five minutes, and when it closes; checks the
' signature (HMAC-SHA256 of "id|ts|state" with the key the app itself holds) and records each ping,
' with its verdict, in pings.log in the data folder.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module Ping

    Private Const Key As String = "change-this-to-match-ping-php"

    Friend Function Handle(context As Net.HttpListenerContext, host As String, path As String) As Boolean
        If host <> "ping.example" OrElse path <> "ixrorio/ping.php" Then Return False
        Dim form As New Dictionary(Of String, String)
        For Each name In {"id", "version", "build", "os", "state", "ts", "sig"}
            form(name) = ""
        Next
        Using reader As New StreamReader(context.Request.InputStream, Encoding.UTF8)
            For Each pair In reader.ReadToEnd().Split("&"c)
                Dim parts = pair.Split(New Char() {"="c}, 2)
                If parts.Length = 2 Then form(Net.WebUtility.UrlDecode(parts(0))) = Net.WebUtility.UrlDecode(parts(1))
            Next
        End Using
        Dim signed As String
        Using mac As New HMACSHA256(Encoding.UTF8.GetBytes(Key))
            signed = BitConverter.ToString(mac.ComputeHash(Encoding.UTF8.GetBytes(form("id") & "|" & form("ts") & "|" & form("state")))).Replace("-", "").ToLowerInvariant()
        End Using
        Dim valid = context.Request.HttpMethod = "POST" AndAlso (form("state") = "open" OrElse form("state") = "closed") AndAlso
                    form("id") <> "" AndAlso signed = form("sig")
        SyncLock GetType(Ping)
            File.AppendAllText(IO.Path.Combine(Program.DataFolder, "pings.log"),
                               String.Format("{0} id={1} version={2} build={3} os={4} ts={5} {6}{7}",
                                             form("state"), form("id"), form("version"), form("build"), form("os"), form("ts"),
                                             If(valid, "signed", "REJECTED"), Environment.NewLine))
        End SyncLock
        context.Response.StatusCode = If(valid, 200, 403)
        Program.Send(context, Encoding.UTF8.GetBytes(If(valid, "OK", "Bad signature")), "text/plain")
        Return True
    End Function

End Module
