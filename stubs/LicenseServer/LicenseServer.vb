' Stand-in for the licence and update web server. On 127.0.0.1 (port from the command line, 8080 if none)
' it serves the files under www\ beside it and refuses every other request, registrations and upgrades alike.
Imports System.Net

Module LicenseServer

    Sub Main(ByVal args As String())
        Dim nPort As Integer = If(args.Length > 0, CInt(args(0)), 8080)
        Dim sKlasor As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "www")
        Dim oListener As New HttpListener

        oListener.Prefixes.Add("http://127.0.0.1:" & nPort & "/")
        oListener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & nPort)

        Do
            Dim ctx As HttpListenerContext = oListener.GetContext()
            Dim sDosya As String = IO.Path.Combine(sKlasor, ctx.Request.Url.AbsolutePath.TrimStart("/"c))
            Dim sCevap As String

            If IO.File.Exists(sDosya) Then
                ' {host} in a file is this server as the request named it, so its links come back here.
                sCevap = IO.File.ReadAllText(sDosya).Replace("{host}", ctx.Request.Url.Authority)
            Else
                ' "ERROR;message": frmRegister shows the message; no key and no demo is ever granted.
                sCevap = "ERROR;Kayıt sunucusu isteği reddetti: anahtar veya demo verilmez."
            End If
            Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.RawUrl)

            Dim buf As Byte() = Text.Encoding.UTF8.GetBytes(sCevap)
            ctx.Response.ContentLength64 = buf.Length
            ctx.Response.OutputStream.Write(buf, 0, buf.Length)
            ctx.Response.Close()
        Loop
    End Sub

End Module
