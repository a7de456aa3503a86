' Stand-in for msedgedriver (Microsoft Edge WebDriver), which DBAccess.DriverInit starts through Selenium's EdgeDriverService.
' It starts Debian's chromedriver on a free port, listens on 127.0.0.1:<--port> and hands every WebDriver request
' on to it. A new session's Edge capabilities (browserName "MicrosoftEdge", "ms:edgeOptions") become Chrome's
' ("chrome", "goog:chromeOptions"), with the flags Chromium needs to run as root on this machine.
' Started as: WebStubs.exe edgedriver --port=N [other chromedriver arguments]  (stubs/msedgedriver does so)
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization

Module EdgeDriverStub
    Private ReadOnly ChromeArgs As String() = {"--no-sandbox", "--disable-dev-shm-usage", "--disable-gpu", "--disable-quic", "--no-first-run",
                                               "--disable-background-networking", "--disable-component-update", "--disable-sync"}
    Private _Chrome As Process
    Private _ChromeUrl As String

    Public Sub Run(args As String())
        Dim port As Integer = 9515
        Dim rest As New List(Of String)
        For Each a In args.Skip(1)
            If a.StartsWith("--port=") Then port = CInt(a.Substring(7)) Else rest.Add(a)
        Next
        ' chromedriver は空いているポートで起動する
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim chromePort = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        rest.Add("--port=" & chromePort)
        _ChromeUrl = "http://127.0.0.1:" & chromePort
        _Chrome = Process.Start(New ProcessStartInfo("/usr/bin/chromedriver", String.Join(" ", rest)) With {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not _Chrome.HasExited Then _Chrome.Kill()
        ' chromedriver が終われば自分も終わる（/shutdown を受けた時など）
        Dim watcher As New Thread(Sub()
                                      _Chrome.WaitForExit()
                                      Environment.Exit(0)
                                  End Sub) With {.IsBackground = True}
        watcher.Start()
        ' Polls chromedriver's /status up to 100 times, 100 ms apart (about 10 s), then opens the
        ' listener even if it never answered. Requests that come early can then fail with a 500.
        For i = 1 To 100
            Try
                Using c As New WebClient With {.Proxy = Nothing}
                    c.DownloadString(_ChromeUrl & "/status")
                End Using
                Exit For
            Catch ex As WebException
                Thread.Sleep(100)
            End Try
        Next

        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Prefixes.Add("http://localhost:" & port & "/")
        listener.Start()
        Do
            Dim ctx = listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub(state) Pass(ctx))
        Loop
    End Sub

    ''' <summary>Hands one WebDriver request on to chromedriver and its answer back.</summary>
    Private Sub Pass(ctx As HttpListenerContext)
        Try
            Dim body As Byte() = Nothing
            If ctx.Request.HasEntityBody Then
                Using ms As New MemoryStream()
                    ctx.Request.InputStream.CopyTo(ms)
                    body = ms.ToArray()
                End Using
                ' Only the new-session body is rewritten, and answers pass back unchanged. A
                ' session's returned capabilities therefore name Chrome's browser and
                ' goog:chromeOptions rather than Edge's.
                If ctx.Request.HttpMethod = "POST" AndAlso ctx.Request.Url.AbsolutePath.TrimEnd("/"c) = "/session" Then
                    body = Encoding.UTF8.GetBytes(ToChrome(Encoding.UTF8.GetString(body)))
                End If
            End If
            Dim req = CType(WebRequest.Create(_ChromeUrl & ctx.Request.Url.PathAndQuery), HttpWebRequest)
            req.Method = ctx.Request.HttpMethod
            req.Proxy = Nothing
            req.Timeout = Timeout.Infinite
            req.ReadWriteTimeout = Timeout.Infinite
            If body IsNot Nothing Then
                req.ContentType = If(ctx.Request.ContentType, "application/json; charset=utf-8")
                req.ContentLength = body.Length
                Using s = req.GetRequestStream()
                    s.Write(body, 0, body.Length)
                End Using
            End If
            Dim res As HttpWebResponse
            Try
                res = CType(req.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                res = CType(ex.Response, HttpWebResponse)
            End Try
            Using res
                Using ms As New MemoryStream()
                    res.GetResponseStream().CopyTo(ms)
                    Dim bytes = ms.ToArray()
                    ctx.Response.StatusCode = CInt(res.StatusCode)
                    ctx.Response.ContentType = res.ContentType
                    ctx.Response.ContentLength64 = bytes.Length
                    ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                    ctx.Response.OutputStream.Close()
                End Using
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            Try
                Reply(ctx, 500, "{""value"":{""error"":""unknown error"",""message"":" & New JavaScriptSerializer().Serialize(ex.Message) & "}}", "application/json; charset=utf-8")
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>New-session request: Edge capabilities become Chrome's, and Chromium gets the flags and binary it needs here.</summary>
    Private Function ToChrome(json As String) As String
        Dim js As New JavaScriptSerializer()
        Dim req = js.Deserialize(Of Dictionary(Of String, Object))(json)
        Dim capsList As New List(Of Dictionary(Of String, Object))
        Dim caps = If(req.ContainsKey("capabilities"), TryCast(req("capabilities"), Dictionary(Of String, Object)), Nothing)
        If caps IsNot Nothing Then
            If caps.ContainsKey("alwaysMatch") Then capsList.Add(CType(caps("alwaysMatch"), Dictionary(Of String, Object)))
            If caps.ContainsKey("firstMatch") Then
                For Each m In CType(caps("firstMatch"), ArrayList)
                    capsList.Add(CType(m, Dictionary(Of String, Object)))
                Next
            End If
        End If
        For Each c In capsList
            If c.ContainsKey("browserName") AndAlso CStr(c("browserName")) = "MicrosoftEdge" Then c("browserName") = "chrome"
            If c.ContainsKey("ms:edgeOptions") Then
                c("goog:chromeOptions") = c("ms:edgeOptions")
                c.Remove("ms:edgeOptions")
            End If
            If Not c.ContainsKey("browserName") AndAlso Not c.ContainsKey("goog:chromeOptions") Then Continue For
            If Not c.ContainsKey("goog:chromeOptions") Then c("goog:chromeOptions") = New Dictionary(Of String, Object)
            Dim opt = CType(c("goog:chromeOptions"), Dictionary(Of String, Object))
            If Not opt.ContainsKey("args") Then opt("args") = New ArrayList()
            Dim list = CType(opt("args"), ArrayList)
            For Each a In ChromeArgs
                If Not list.Cast(Of Object).Any(Function(x) CStr(x).TrimStart("-"c).Split("="c)(0) = a.TrimStart("-"c)) Then list.Add(a)
            Next
            ' msedgedriver finds Edge by itself. Here every rewritten session gets
            ' /usr/bin/chromium as its browser unless the caller already named a binary.
            If Not opt.ContainsKey("binary") Then opt("binary") = "/usr/bin/chromium"
        Next
        Return js.Serialize(req)
    End Function
End Module
