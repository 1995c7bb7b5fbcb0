' Stand-in for the shop's servers and the outside services the programs fetch from: one HTTP
' server on 127.0.0.1 at the address in CALSAREX_SERVER. The programs send a request for
' https://host/path there as /host/path. Every request is recorded in requests.log in the data
' folder (CALSAREX_STUBS_DATA). A module here with a Handle(context, host, path) function that
' takes the request answers it; otherwise the file www/host/path is served, or 404.
Imports System.IO
Imports System.Net
Imports System.Reflection

Module Program

    Friend ReadOnly Property DataFolder As String
        Get
            Dim folder = Environment.GetEnvironmentVariable("CALSAREX_STUBS_DATA")
            If String.IsNullOrEmpty(folder) Then folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
            Directory.CreateDirectory(folder)
            Return folder
        End Get
    End Property

    Sub Main()
        Dim listener As New HttpListener()
        listener.Prefixes.Add(Environment.GetEnvironmentVariable("CALSAREX_SERVER").TrimEnd("/"c) & "/")
        listener.Start()
        Dim handlers = GetType(Program).Assembly.GetTypes().
            Select(Function(t) t.GetMethod("Handle", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)).
            Where(Function(m) m IsNot Nothing).ToList()
        Do
            Dim context = listener.GetContext()
            Threading.Tasks.Task.Run(Sub() Answer(context, handlers))
        Loop
    End Sub

    Private Sub Answer(context As HttpListenerContext, handlers As List(Of MethodInfo))
        Try
            Dim parts = context.Request.Url.AbsolutePath.TrimStart("/"c).Split(New Char() {"/"c}, 2)
            Dim host = parts(0)
            Dim rest = If(parts.Length > 1, parts(1), "")
            SyncLock handlers
                IO.File.AppendAllText(Path.Combine(DataFolder, "requests.log"),
                                   context.Request.HttpMethod & " " & context.Request.Url.PathAndQuery & Environment.NewLine)
            End SyncLock
            For Each handler In handlers
                If CBool(handler.Invoke(Nothing, New Object() {context, host, rest})) Then Return
            Next
            Dim served = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "www", host, rest)
            If IO.File.Exists(served) Then
                Send(context, IO.File.ReadAllBytes(served))
            Else
                context.Response.StatusCode = 404
                context.Response.Close()
            End If
        Catch ex As Exception
            Console.Error.WriteLine(ex)
            Try
                context.Response.StatusCode = 500
                context.Response.Close()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>Answers 200 with the given body.</summary>
    Friend Sub Send(context As HttpListenerContext, body As Byte(), Optional contentType As String = "application/octet-stream")
        context.Response.ContentType = contentType
        context.Response.ContentLength64 = body.Length
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub

End Module
