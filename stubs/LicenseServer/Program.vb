' STAND-IN for the licence server, for trying ewpreg and the launcher on this machine. It is not
' the real server and it ALWAYS REFUSES: every activation and deactivation gets NG and a message.
'
' Protocol (plain text, UTF-8), as ewpreg's RegActivationManager speaks it: the client POSTs form
' fields to http://localhost:<port>/activate (license, password, product) or .../deactivate
' (activation). The reply's first line is OK or NG; after OK the activation ID and the expiry
' date (yyyyMMdd) follow on lines of their own, after NG the message.
'
' Start: mono LicenseServer.exe <port>
Imports System.Net
Imports System.Text

Module Program

    Sub Main(ByVal args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://localhost:{0}/", args(0)))
        listener.Start()
        Console.WriteLine("licence server stand-in listening on port {0} (it refuses every request)", args(0))
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim command As String = ctx.Request.Url.AbsolutePath.Trim("/"c)
            Dim body As Byte() = Encoding.UTF8.GetBytes("NG" & vbLf & _
                String.Format("ライセンスサーバーの代替品のため、{0} は受け付けられません。", command))
            ctx.Response.ContentType = "text/plain; charset=utf-8"
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        Loop
    End Sub

End Module
