' Stand-in for the update server that Form27 asks (updates.example), which can't be had here.
' Usage: UpdateServer.exe PORT FOLDER. It answers each request with the file under FOLDER at the URL's path, else 404.
' The prefix takes any host, so requests that reach it as a proxy (http_proxy) are answered too.
Module Program
    Sub Main(args As String())
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Dim file = IO.Path.Combine(args(1), context.Request.Url.AbsolutePath.TrimStart("/"c))
            If IO.File.Exists(file) Then
                Dim body = IO.File.ReadAllBytes(file)
                context.Response.ContentLength64 = body.Length
                context.Response.OutputStream.Write(body, 0, body.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
