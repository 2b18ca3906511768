' Stands in for the client's configuration web host (www.tradermodules.example): it serves a folder of
' files over HTTP on 127.0.0.1, the case list, the modules list, the module files and the help pages.
Imports System.IO
Imports System.Net

Module WebHost
    ''' <summary>
    ''' Usage: WebHost.exe folder port; port 0 takes a free port of this machine. Answers every GET with the file under the folder named by the
    ''' request path, with its Content-Length (the client compares it with the size of a file it has),
    ''' or 404 when there is no such file. Empty path segments are skipped, since the module download
    ''' addresses carry a doubled slash after the host. Each request is written to the console.
    ''' </summary>
    Sub Main(ByVal args As String())
        Dim root As String = Path.GetFullPath(args(0))
        Dim port As String = args(1)
        If port = "0" Then
            ' The free port of a listener closed again at once (HttpListener can't take port 0).
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            port = CStr(CType(probe.LocalEndpoint, IPEndPoint).Port)
            probe.Stop()
        End If
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Serving " & root & " on http://127.0.0.1:" & port & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim rawPath As String = ctx.Request.RawUrl.Split("?"c)(0)
            Dim parts As String() = Uri.UnescapeDataString(rawPath).Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim fileName As String = Path.Combine(root, String.Join("/", parts))
            Try
                If File.Exists(fileName) Then
                    Dim data As Byte() = File.ReadAllBytes(fileName)
                    ctx.Response.ContentType = If(fileName.EndsWith(".htm"), "text/html", If(fileName.EndsWith(".txt"), "text/plain", "application/octet-stream"))
                    ctx.Response.ContentLength64 = data.Length
                    If ctx.Request.HttpMethod <> "HEAD" Then ctx.Response.OutputStream.Write(data, 0, data.Length)
                Else
                    ctx.Response.StatusCode = 404
                End If
                Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.RawUrl & " " & ctx.Response.StatusCode)
                ctx.Response.Close()
            Catch ex As Exception
                Console.WriteLine(ctx.Request.RawUrl & " " & ex.Message)
            End Try
        Loop
    End Sub
End Module
