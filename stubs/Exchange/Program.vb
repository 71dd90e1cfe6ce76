' Stands in for Exchange 2003/2007: an HTTP server on 127.0.0.1 with Basic authentication against the users of its
' store, answering EWS at /EWS/Exchange.asmx and WebDAV under /public/. The store is an XML file, loaded at start
' and written back after every change.
Imports System.Net
Imports System.Text

''' <summary>
''' Serves the store over plain HTTP on loopback only and checks each request by Basic
''' authentication against passwords kept in the store, whereas Exchange is reached over the
''' network, usually by HTTPS, and can also offer integrated Windows authentication.
''' </summary>
Module Program
    Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: mono Exchange.exe <port> <store.xml> [name:password[:smtp]] ...")
            Return 1
        End If
        Store.Load(args(1))
        For Each u In args.Skip(2)
            Dim p = u.Split(":"c)
            Store.AddUser(p(0), If(p.Length > 1, p(1), ""), If(p.Length > 2, p(2), Nothing))
        Next
        Store.Complete()
        Store.Save()
        Dim l As New HttpListener()
        l.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        l.Prefixes.Add("http://localhost:" & args(0) & "/")
        l.Start()
        Console.WriteLine("Exchange stand-in listening on http://127.0.0.1:" & args(0) & "/, store in " & IO.Path.GetFullPath(args(1)))
        Do
            Dim ctx = l.GetContext()
            Try
                Serve(ctx)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                Try
                    Reply(ctx, 500, "text/plain", ex.Message)
                Catch
                End Try
            End Try
        Loop
    End Function

    Private Sub Serve(ctx As HttpListenerContext)
        Dim req = ctx.Request
        Dim path = req.Url.AbsolutePath
        Dim body = New IO.StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd()
        If Environment.GetEnvironmentVariable("EXCHANGE_STUB_TRACE") = "1" Then Console.WriteLine(req.HttpMethod & " " & path & vbLf & body)
        Dim user As XElement = Nothing
        Dim auth = req.Headers("Authorization")
        If auth IsNot Nothing AndAlso auth.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then
            Dim pair = Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6).Trim()))
            Dim colon = pair.IndexOf(":"c)
            If colon > 0 Then user = Store.FindUser(pair.Substring(0, colon))
            If user IsNot Nothing AndAlso CStr(user.@Password) <> pair.Substring(colon + 1) Then user = Nothing
        End If
        If user Is Nothing Then
            ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=""" & req.Url.Host & """")
            Reply(ctx, 401, "text/plain", "401 Unauthorized")
            Return
        End If
        Dim status As Integer
        If path.StartsWith("/ews/exchange.asmx", StringComparison.OrdinalIgnoreCase) AndAlso req.HttpMethod = "POST" Then
            Dim answer = Ews.Handle(body, user, status)
            Reply(ctx, status, "text/xml; charset=utf-8", answer)
        ElseIf path.Equals("/public", StringComparison.OrdinalIgnoreCase) OrElse path.StartsWith("/public/", StringComparison.OrdinalIgnoreCase) Then
            Dim answer = WebDav.Handle(req.HttpMethod, path, req.Headers("Depth"), body, req.Url.GetLeftPart(UriPartial.Authority), status)
            Reply(ctx, status, "text/xml; charset=""utf-8""", answer)
        Else
            Reply(ctx, 404, "text/plain", "404 Not Found")
        End If
    End Sub

    Private Sub Reply(ctx As HttpListenerContext, status As Integer, type As String, text As String)
        Dim r = ctx.Response
        r.StatusCode = status
        If status = 207 Then r.StatusDescription = "Multi-Status"
        If Environment.GetEnvironmentVariable("EXCHANGE_STUB_TRACE") = "1" Then Console.WriteLine("-> " & status & " " & text)
        If text IsNot Nothing Then
            Dim bytes = New UTF8Encoding(False).GetBytes(text)
            r.ContentType = type
            r.ContentLength64 = bytes.Length
            r.OutputStream.Write(bytes, 0, bytes.Length)
        End If
        r.Close()
    End Sub
End Module
