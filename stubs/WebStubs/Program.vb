' Stand-in web hosts for BoatCommander2 (not the real services): one HttpListener on 127.0.0.1:8811.
' Paths: /license/… licence server, /racedata/… race-data site, /bet/… betting service, /biyori/… kyoteibiyori pages.
' Usage: WebStubs.exe [dataDir]        (dataDir holds racedata/, bet/, biyori/; default: ./data beside the exe)
'        WebStubs.exe edgedriver …     (msedgedriver stand-in that hands on to chromedriver)
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

Module Program
    Public DataDir As String

    Sub Main(args As String())
        If args.Length > 0 AndAlso args(0) = "edgedriver" Then
            EdgeDriverStub.Run(args)
            Return
        End If
        DataDir = Path.GetFullPath(If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")))
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:8811/")
        listener.Start()
        Console.WriteLine("WebStubs listening on http://127.0.0.1:8811/ data=" & DataDir)
        Do
            Dim ctx = listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub(state) Dispatch(ctx))
        Loop
    End Sub

    Private Sub Dispatch(ctx As HttpListenerContext)
        Try
            Dim part = ctx.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)(0).ToLowerInvariant()
            Select Case part
                Case "license" : LicenseStub.Handle(ctx)
                Case "racedata" : RaceDataStub.Handle(ctx)
                Case "bet" : BetStub.Handle(ctx)
                Case "biyori" : BiyoriStub.Handle(ctx)
                Case Else : Reply(ctx, 404, "not found")
            End Select
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            Try
                Reply(ctx, 500, ex.Message)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>Answers text (UTF-8 unless another encoding is given) and closes the response.</summary>
    Public Sub Reply(ctx As HttpListenerContext, status As Integer, body As String, Optional contentType As String = "text/plain; charset=utf-8", Optional enc As Encoding = Nothing)
        Dim bytes = (If(enc, Encoding.UTF8)).GetBytes(body)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = contentType
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.OutputStream.Close()
    End Sub

    ''' <summary>The request body as text, and its form fields (application/x-www-form-urlencoded) or query.</summary>
    Public Function ReadForm(ctx As HttpListenerContext) As Specialized.NameValueCollection
        Dim body As String
        Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
            body = r.ReadToEnd()
        End Using
        Dim form = Web.HttpUtility.ParseQueryString(body)
        For Each k As String In ctx.Request.QueryString.AllKeys
            If k IsNot Nothing AndAlso form(k) Is Nothing Then form(k) = ctx.Request.QueryString(k)
        Next
        Return form
    End Function
End Module
