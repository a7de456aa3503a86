Imports System.Collections.Specialized
Imports System.Configuration
Imports System.Net
Imports System.Text
Imports System.Windows.Forms

''' <summary>
''' インターネット投票サービスとのやりとり（ログイン、投票、入金指示、精算指示、残高照会）。
''' 接続先は App.config の appSettings "BoatRaceBetUrl"。
''' 要求は POST（フォーム形式）、応答は1行目が OK／NG、2行目が値または NG のメッセージ。
''' </summary>
Partial Public Class BoatRaceBet

    ' ログイン中のセッション（未ログインは Nothing）
    Private _SessionId As String = Nothing
    ''' <summary>
    ''' Set by Login and sent by BetRequest as the User-Agent header on every later request,
    ''' including the logout that DriverEnd sends.
    ''' </summary>
    Private _AppName As String = String.Empty

    ''' <summary>
    ''' 舟券購入：購入金額のある買目をすべて本日のレースに投票し、受け付けた買目の tohyoFlg を 1 にする
    ''' </summary>
    Public Sub TohyoShori(pAppTitle As String, pAppName As String, pKaijyoNo As String, pRaceNo As String, ByRef pKaime() As KaimeCom.KaimeStruct, pLoginInfo As LoginInfoStruct, pKbn As Integer)

        Try
            ' 投票明細（購入金額０円の買目は投票しない）
            Dim meisai As New StringBuilder
            ' tensu and goukei use the same konyuKin > 0 filter as meisai, so the dialog shows
            ' exactly what is sent. For example, amounts 100, 0 and 200 give tensu 2 and goukei
            ' 300.
            Dim tensu As Integer = 0
            Dim goukei As Integer = 0
            ' The loop starts at 1, so element 0 of pKaime is never sent or flagged.
            For i As Integer = 1 To UBound(pKaime)
                If pKaime(i).konyuKin > 0 Then
                    ' Each bet becomes one line "kachishiki,kaime,konyuKin" ending in LF, and all
                    ' lines travel together as the single form value "lines".
                    meisai.Append(pKaime(i).kachishiki & "," & pKaime(i).kaime & "," & pKaime(i).konyuKin & vbLf)
                    tensu += 1
                    goukei += pKaime(i).konyuKin
                End If
            Next i

            Try
                ' A new session is opened before every order, and the zandaka query that follows
                ' relies on the sid that Login stores. CInt throws on a value that is not numeric,
                ' including an empty one.
                Login(pAppName, pLoginInfo)
                Dim zandaka As Integer = CInt(BetRequest("zandaka", New NameValueCollection))

                ' 投票内容の確認
                If MessageBox.Show(tensu & "点　合計 " & goukei.ToString("#,0") & "円" & vbCrLf & _
                                   "購入限度額 " & zandaka.ToString("#,0") & "円" & vbCrLf & vbCrLf & _
                                   "投票しますか？", pAppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then
                    ' Cancelling is signalled with the exception message "キャンセル". The Catch filter
                    ' below lets that message through without a dialog, so the caller receives it
                    ' silently.
                    Throw New BoatRaceBetStopException("キャンセル")
                End If

                Dim values As New NameValueCollection
                ' The date comes from the local clock, so the bet always goes to the race on the
                ' machine's current day.
                values("hd") = Now.ToString("yyyyMMdd")
                values("jcd") = pKaijyoNo
                values("rno") = pRaceNo
                values("lines") = meisai.ToString
                ' On NG, BetRequest throws before any tohyoFlg is set. On success, the service
                ' returns the remaining purchase limit.
                zandaka = CInt(BetRequest("tohyo", values))

                ' Flags are set only after the service has accepted the bet, and they use the same
                ' filter as meisai. Because pKaime is ByRef, the caller sees the flags.
                For i As Integer = 1 To UBound(pKaime)
                    If pKaime(i).konyuKin > 0 Then
                        pKaime(i).tohyoFlg = 1
                    End If
                Next i

                MessageBox.Show("投票を受け付けました。" & vbCrLf & "購入限度額 " & zandaka.ToString("#,0") & "円", pAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As BoatRaceBetStopException When Not ex.Message.Equals("キャンセル")
                ' サービスに断られた（パスワード誤り、残高不足、発売外）：呼び出し元は表示しないのでここで表示する
                MessageBox.Show(ex.Message, pAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The exception is rethrown after its message is shown, so the caller still stops.
                Throw
            End Try

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' 入金指示（pKingaku は千円単位）
    ''' </summary>
    Public Sub NyukinShori(pAppTitle As String, pAppName As String, pLoginInfo As LoginInfoStruct, pOwner As Form, pKingaku As Integer)

        Try
            Login(pAppName, pLoginInfo)

            Dim values As New NameValueCollection
            ' The amount is converted from thousands to yen: pKingaku 5 is sent as "5000".
            values("kingaku") = (pKingaku * 1000).ToString
            Dim zandaka As Integer = CInt(BetRequest("nyukin", values))

            MessageBox.Show(pOwner, "入金指示を受け付けました。（" & (pKingaku * 1000).ToString("#,0") & "円）" & vbCrLf & _
                            "購入限度額 " & zandaka.ToString("#,0") & "円", pAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' 精算指示
    ''' </summary>
    Public Sub SeisanShori(pAppTitle As String, pAppName As String, pLoginInfo As LoginInfoStruct, pOwner As Form)

        Try
            Login(pAppName, pLoginInfo)

            ' On this command, the second response line carries the settlement amount.
            Dim seisanKin As Integer = CInt(BetRequest("seisan", New NameValueCollection))

            MessageBox.Show(pOwner, "精算指示を受け付けました。（精算金額 " & seisanKin.ToString("#,0") & "円）", pAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' 残高照会（購入限度額：円）
    ''' </summary>
    Public Function GetZandaka(pAppName As String, pLoginInfo As LoginInfoStruct) As Integer

        Try
            Login(pAppName, pLoginInfo)

            Return CInt(BetRequest("zandaka", New NameValueCollection))

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' 終了処理：ログイン中のセッションを終える（未ログインなら何もしない）
    ''' </summary>
    Public Sub DriverEnd()

        ' Without a session, no logout request is made.
        If _SessionId Is Nothing Then Exit Sub

        Try
            BetRequest("logout", New NameValueCollection)
        Catch ex As Exception
            ' 終了時なので無視する
        Finally
            ' The session is cleared even when logout fails, so a second DriverEnd sends nothing.
            _SessionId = Nothing
        End Try

    End Sub

    ' ログイン（４つのログイン情報でセッションを開く）
    Private Sub Login(pAppName As String, pLoginInfo As LoginInfoStruct)

        ' This must be set before BetRequest, because the User-Agent header is read from it.
        _AppName = pAppName
        ' Clearing the session first keeps the login request from carrying an old sid. If login
        ' fails, _SessionId stays Nothing, so DriverEnd skips logout.
        _SessionId = Nothing

        Dim values As New NameValueCollection
        values("kn") = pLoginInfo.kn
        values("an") = pLoginInfo.an
        values("np") = pLoginInfo.np
        values("tp") = pLoginInfo.tp
        ' The second response line becomes the sid that BetRequest attaches to every later
        ' command.
        _SessionId = BetRequest("login", values)

    End Sub

    ' 要求を送り、OK なら値を返す。NG ならサービスのメッセージで BoatRaceBetStopException
    Private Function BetRequest(pCommand As String, pValues As NameValueCollection) As String

        ' The sid is written into the caller's collection, so that collection gains a "sid" entry.
        If _SessionId IsNot Nothing Then
            pValues("sid") = _SessionId
        End If

        Dim res As String
        Using wc As New WebClient
            wc.Headers(HttpRequestHeader.UserAgent) = _AppName
            ' The command is appended straight to the configured URL, with no separator added
            ' here. The reply bytes are decoded as UTF-8.
            res = Encoding.UTF8.GetString(wc.UploadValues(ConfigurationManager.AppSettings("BoatRaceBetUrl") & pCommand, "POST", pValues))
        End Using

        ' CRs are removed so that CRLF and LF replies split the same way. For example,
        ' "OK\r\n12000" becomes {"OK", "12000"}.
        Dim lines() As String = res.Replace(vbCr, "").Split(CChar(vbLf))
        ' Anything but exactly "OK" on the first line is a failure. The message is the second
        ' line, or the whole reply if there is only one line.
        If Not lines(0).Equals("OK") Then
            Throw New BoatRaceBetStopException(If(lines.Length > 1, lines(1), res))
        End If
        ' An OK reply with no second line returns "", which callers that apply CInt cannot
        ' convert.
        Return If(lines.Length > 1, lines(1), String.Empty)

    End Function

End Class
