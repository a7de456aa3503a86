' Stand-in for the internet betting service (login, vote, deposit, settlement, balance) that
' BoatRaceCom.BoatRaceBet calls at App.config BoatRaceBetUrl (http://127.0.0.1:8811/bet/). Not the real service.
' Accounts: <dataDir>/bet/accounts.txt, one a line "kn,an,np,tp,balance" ('#' starts a comment); read again when
' a login names an unknown account (only new lines are added); the balances are kept in memory.
' Accepted votes are appended to <dataDir>/bet/tohyo.log.
' Protocol: POST form fields to /bet/<command>; the answer is "OK\n<value>" or "NG\n<message>".
'   login  kn, an, np, tp -> session id       zandaka sid -> balance
'   nyukin sid, kingaku   -> balance           seisan  sid -> amount settled (balance becomes 0)
'   tohyo  sid, hd, jcd, rno, lines ("kachishiki,kaime,kingaku" a line) -> balance      logout sid
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net

Module BetStub
    Private Class Account
        Public an, np, tp As String
        Public zandaka As Integer
    End Class

    Private ReadOnly _Lock As New Object
    Private _Accounts As Dictionary(Of String, Account)
    Private ReadOnly _Sessions As New Dictionary(Of String, String)   ' session id -> kn

    Public Sub Handle(ctx As HttpListenerContext)
        Dim f = ReadForm(ctx)
        Dim command = ctx.Request.Url.AbsolutePath.Trim("/"c).Split("/"c).Last().ToLowerInvariant()
        Dim answer As String
        SyncLock _Lock
            answer = Run(command, f)
        End SyncLock
        Reply(ctx, 200, answer)
    End Sub

    Private Function Run(command As String, f As NameValueCollection) As String
        If _Accounts Is Nothing Then _Accounts = New Dictionary(Of String, Account)
        If command = "login" AndAlso Not _Accounts.ContainsKey(If(f("kn"), "")) Then
            ' 知らない加入者番号なら口座ファイルを読み直す（後から足された口座だけ加える。既知の口座の残高はそのまま）
            For Each l In File.ReadAllLines(Path.Combine(DataDir, "bet", "accounts.txt"))
                If l.Trim() = "" OrElse l.StartsWith("#") Then Continue For
                Dim c = l.Split(","c)
                If Not _Accounts.ContainsKey(c(0)) Then _Accounts(c(0)) = New Account With {.an = c(1), .np = c(2), .tp = c(3), .zandaka = CInt(c(4))}
            Next
        End If

        Dim kn As String = Nothing
        Dim acc As Account = Nothing
        If command = "login" Then
            kn = If(f("kn"), "")
            If Not _Accounts.TryGetValue(kn, acc) OrElse acc.an <> f("an") OrElse acc.np <> f("np") OrElse acc.tp <> f("tp") Then
                Return NG("ログインできません。加入者番号、暗証番号、認証用パスワード、投票用パスワードをご確認ください。")
            End If
            For Each old In _Sessions.Where(Function(s) s.Value = kn).Select(Function(s) s.Key).ToList()
                _Sessions.Remove(old)
            Next
            Dim sid = Guid.NewGuid().ToString("N")
            _Sessions(sid) = kn
            Return OK(sid)
        End If

        If Not _Sessions.TryGetValue(If(f("sid"), ""), kn) Then Return NG("ログインしていません。")
        acc = _Accounts(kn)
        Select Case command
            Case "zandaka"
                Return OK(acc.zandaka)
            Case "nyukin"
                Dim kingaku As Integer
                If Not Integer.TryParse(f("kingaku"), kingaku) OrElse kingaku <= 0 Then Return NG("入金額が正しくありません。")
                acc.zandaka += kingaku
                Return OK(acc.zandaka)
            Case "seisan"
                Dim kingaku = acc.zandaka
                acc.zandaka = 0
                Return OK(kingaku)
            Case "tohyo"
                Dim jcd, rno As Integer
                If f("hd") <> Now.ToString("yyyyMMdd") OrElse Not Integer.TryParse(f("jcd"), jcd) OrElse jcd < 1 OrElse jcd > 24 _
                    OrElse Not Integer.TryParse(f("rno"), rno) OrElse rno < 1 OrElse rno > 12 Then
                    Return NG("このレースは発売していません。")
                End If
                Dim rows = If(f("lines"), "").Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                If rows.Length = 0 Then Return NG("投票する買目がありません。")
                Dim total = 0
                For Each r In rows
                    Dim kingaku As Integer
                    Dim c = r.Split(","c)
                    If c.Length <> 3 OrElse Not Integer.TryParse(c(2), kingaku) OrElse kingaku <= 0 OrElse kingaku Mod 100 <> 0 Then
                        Return NG("投票金額は100円単位で指定してください。（" & r & "）")
                    End If
                    total += kingaku
                Next
                If total > acc.zandaka Then
                    Return NG("購入限度額が不足しています。（投票金額 " & total.ToString("#,0") & "円、購入限度額 " & acc.zandaka.ToString("#,0") & "円）")
                End If
                acc.zandaka -= total
                Dim stamp = Now.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & kn & vbTab & f("hd") & vbTab & f("jcd") & vbTab & f("rno") & vbTab
                File.AppendAllLines(Path.Combine(DataDir, "bet", "tohyo.log"), rows.Select(Function(r) stamp & r))
                Return OK(acc.zandaka)
            Case "logout"
                _Sessions.Remove(f("sid"))
                Return OK("")
        End Select
        Return NG("不明な要求です。")
    End Function

    Private Function OK(value As Object) As String
        Return "OK" & vbLf & value.ToString()
    End Function

    Private Function NG(message As String) As String
        Return "NG" & vbLf & message
    End Function
End Module
