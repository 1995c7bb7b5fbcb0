' Stand-in for the speed-test server (https://speed.cloudflare.com): GET __down?bytes=N answers N
' bytes made on the fly; POST __up reads the whole upload and answers how many bytes arrived.
Imports System.Text

Module SpeedTest

    Private ReadOnly Chunk(65535) As Byte

    Friend Function Handle(context As Net.HttpListenerContext, host As String, path As String) As Boolean
        If host <> "speed.cloudflare.com" Then Return False
        Select Case path
            Case "__down"
                Dim wanted As Long
                If Not Long.TryParse(context.Request.QueryString("bytes"), wanted) OrElse wanted < 0 Then wanted = 0
                context.Response.ContentType = "application/octet-stream"
                context.Response.ContentLength64 = wanted
                Try
                    Dim left = wanted
                    Do While left > 0
                        Dim count = CInt(Math.Min(left, Chunk.Length))
                        context.Response.OutputStream.Write(Chunk, 0, count)
                        left -= count
                    Loop
                    context.Response.Close()
                Catch ex As Exception
                    context.Response.Abort()   ' the client stopped reading: its leg is over
                End Try
            Case "__up"
                Dim received As Long = 0
                Dim buffer(65535) As Byte
                Try
                    Do
                        Dim read = context.Request.InputStream.Read(buffer, 0, buffer.Length)
                        If read <= 0 Then Exit Do
                        received += read
                    Loop
                    Program.Send(context, Encoding.UTF8.GetBytes(received.ToString()), "text/plain")
                Catch ex As Exception
                    context.Response.Abort()   ' the client gave up mid-upload
                End Try
            Case Else
                Return False
        End Select
        Return True
    End Function

End Module
